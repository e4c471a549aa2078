Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data

' Jobs of the cash and banking services; seeded rows use entities 13000-13999 and keys 130000-139999.
Public Class CashBankingJobTests

    ''' <summary>
    ''' Checks that a manager shift row can be created from its key fields alone and then filled by
    ''' an update. It also checks that both the per-employee listing and the period total listing
    ''' return the row.
    ''' </summary>
    <Fact>
    Public Sub ManagerShiftIsAddedThenItsHoursAndRatesAreStored()
        ' Clearing the entity's rows first makes the test rerunnable. Without it, the Single calls
        ' further down would throw on the rows left by an earlier run.
        Sql("DELETE FROM TransactionManagerShift WHERE EntityID = 13001")
        ' The insert gets only the four key fields: entity, fiscal year, period and employee. The
        ' test expects exactly one affected row.
        Assert.Equal(1, TransactionManagerShiftService.InsertManagerShifts(New TransactionManagerShiftTotal With {.EntityID = 13001, .FiscalYear = 2026, .PeriodNo = 12, .EmployeeID = 130001}))
        ' The shift carries the same four key values as the inserted row, so the update can only
        ' reach that row. It sets two shift lengths (8 and 6.5) and one rate (20).
        Dim shift As New TransactionManagerShift With {.EntityID = 13001, .FiscalYear = 2026, .PeriodNo = 12, .EmployeeID = 130001, .ShiftType = 1, .Shift1 = 8D, .Shift2 = 6.5D, .Rate1 = 20D}
        ' The test expects one affected row, which means the update matched the row inserted just
        ' before.
        Assert.Equal(1, TransactionManagerShiftService.UpdateManagerShifts(shift))
        ' The fiscal year goes in as the text "2026", although the objects above carry it as a
        ' number. Single also asserts that the employee has exactly one shift in the period.
        Dim listed = TransactionManagerShiftService.ListManagerShifts(13001, "2026", 12, 130001).Single()
        ' Arrays are compared element by element, so the order Shift1, Shift2, Rate1 must match
        ' the literal 8, 6.5, 20.
        Assert.Equal({8D, 6.5D, 20D}, {listed.Shift1, listed.Shift2, listed.Rate1})
        ' The total listing takes no employee argument. The employee can only show up here through
        ' the row created above, because the entity's rows were cleared first.
        Assert.Equal(130001L, TransactionManagerShiftService.ListManagerShiftTotal(13001, "2026", 12).Single().EmployeeID)
    End Sub

    ''' <summary>
    ''' Records two counted amounts under two reasons in different groups, authorises one of them,
    ''' and expects the per-group totals for the day.
    ''' </summary>
    <Fact>
    Public Sub CashAccountabilityCountsAreAuthorisedAndTotalledByReasonGroup()
        ' Two reasons are seeded: 130011 in group 'Safe' and 130012 in group 'Drawer'. The
        ' backticks quote the Type column in MySQL syntax. The accountability rows are deleted
        ' before the reasons they refer to.
        Sql("DELETE FROM TransactionCashAccountability WHERE EntityID = 13002; DELETE FROM CashAccountabilityReason WHERE ReasonID IN (130011, 130012); " &
            "INSERT INTO CashAccountabilityReason (ReasonID, Reason, ReasonGroup, `Type`) VALUES (130011, 'Safe', 'Safe', 'Count'), (130012, 'Till', 'Drawer', 'Count')")
        ' The seventh argument is the reason and the eighth the counted amount. Here 500 goes to
        ' reason 130011 (group Safe); the next line puts 150 on reason 130012 (group Drawer).
        Assert.Equal(1, TransactionCashAccountabilityService.Insert(13002, 13000, 1, "2026", 12, #12/14/2026#, 130011, 500, 130021, 0, 0, 1, 0, 1))
        TransactionCashAccountabilityService.Insert(13002, 13000, 1, "2026", 12, #12/14/2026#, 130012, 150, 130021, 0, 0, 1, 0, 1)
        ' The insert gives back a row count, not the key, so the new row's id is read back through
        ' its unique entity and reason pair. The helper's scalar result is converted to Long on
        ' assignment.
        Dim id As Long = Sql("SELECT TransactionCashAccountabilityID FROM TransactionCashAccountability WHERE EntityID = 13002 AND ReasonID = 130011")
        ' The authoriser name is one of the positional arguments. The next line reads the
        ' AuthorisedBy column directly, so the check does not depend on any service read path.
        Assert.Equal(1, TransactionCashAccountabilityService.UpdateAuthorisedBy(id, #12/14/2026#, 130011, "Safe", 1, "EUR", 130022, "Max", #12/14/2026 11:00:00 PM#, "checked", 1))
        Assert.Equal("Max", Sql("SELECT AuthorisedBy FROM TransactionCashAccountability WHERE TransactionCashAccountabilityID = " & id))
        ' Totals are expected in the order Drawer, then Safe, one per group. Each total is
        ' formatted without decimals: Drawer 150 comes from reason 130012 and Safe 500 from reason
        ' 130011. The authorisation does not change either total.
        Assert.Equal({"Drawer 150", "Safe 500"}, TransactionCashAccountabilityService.GetGroupTotals(13002, #12/14/2026#, #12/14/2026#).Select(Function(g) $"{g.ReasonGroup} {g.Total:0}"))
    End Sub

    ''' <summary>
    ''' Stores two deposit bags for one banking, records a collected amount for one bag, and lists
    ''' the bags with and without their summary row. It then adds a further deposit through the
    ''' banking service.
    ''' </summary>
    <Fact>
    Public Sub DepositBagIsStoredItsCollectedAmountRecordedAndListedUntilConfirmed()
        ' Rows are removed child first (deposits, banking, entity) before the store is reseeded.
        ' The store gets number S13003 and one banking, 130031, for the day. Later calls find the
        ' store by that number.
        Sql("DELETE FROM BankingDeposit WHERE BankingID = 130031; DELETE FROM Banking WHERE EntityID = 13003; DELETE FROM Entity WHERE EntityID = 13003; " &
            "INSERT INTO Entity (EntityID, StoreNumber) VALUES (13003, 'S13003'); INSERT INTO Banking (BankingID, EntityID, TransactionDate, BankingTypeID) VALUES (130031, 13003, '2026-12-14', 1)")
        ' Bag B1 is stored with a deposit amount of 420, the fourth argument. Bag B2 on the next
        ' line carries 100. These two amounts feed the 520 summary and the -5 variance asserted
        ' below.
        Assert.Equal(1, BankingDepositService.Insert(130031, #12/14/2026 10:00:00 PM#, "B1", 420D, 0D, 400D, 20D, False, 130032, 130033, "Wes", 0))
        BankingDepositService.Insert(130031, #12/14/2026 11:00:00 PM#, "B2", 100D, 0D, 100D, 0D, False, 130032, 130033, "Wes", 0)
        ' The collected amount is keyed by store number, day and bag number, not by database ids,
        ' so the store number seeded above must match.
        Assert.Equal(1, BankingDepositService.UpdateAmountCollected("S13003", #12/14/2026#, "B1", 415D))
        ' The default call includes summary rows after the bag rows. The third row (index 2) is
        ' expected to total the deposits: 420 + 100 = 520.
        Dim withSummary = BankingDepositService.ListUnconfirmedByEntityId(13003, #12/14/2026#, #12/14/2026#).Tables(0).Rows
        Assert.Equal(520D, CDec(withSummary(2)("AmountDeposit")))
        ' Passing False leaves out the summary, so only the two bag rows remain, in the order B1,
        ' B2.
        Dim rows = BankingDepositService.ListUnconfirmedByEntityId(13003, #12/14/2026#, #12/14/2026#, False).Tables(0).Rows
        Assert.Equal({"B1", "B2"}, rows.Cast(Of DataRow).Select(Function(r) CStr(r("BagNo"))))
        ' Bag B1's variance is the collected 415 minus its deposit of 420, which gives -5.
        Assert.Equal({415D, -5D}, {CDec(rows(0)("AmountCollected")), CDec(rows(0)("Variance"))})
        ' The existence flag is a Short passed by reference. The call below fills it, and 1 means
        ' the bag was found for that store, day and bag number.
        Dim exists As Short
        BankingDepositService.CheckBankingDepositExists("S13003", #12/14/2026#, "B1", exists)
        Assert.Equal(1S, exists)
        ' Bag number 3 and amount 60 go in as a morning banking for the store's day. The check
        ' that follows expects the new deposit to be stored with bag number '3'.
        Assert.True(BankingService.InsertBankingAndDeposit(13003, #12/14/2026#, #12/14/2026 11:30:00 PM#, "Wes", BankingService.BankingType.Morning, 3, 60D, 0D, 60D, 0D))
        ' The test expects the deposit to land under 130031, the one banking seeded for this store
        ' and day, rather than under a new banking. Ordering by id picks the newest matching
        ' deposit.
        Assert.Equal(130031L, CLng(Sql("SELECT BankingID FROM BankingDeposit WHERE BagNo = '3' AND AmountDeposit = 60 ORDER BY BankingDepositID DESC LIMIT 1")))
    End Sub

    ''' <summary>
    ''' A cheque seeded against cash deposit 130281 must be the only cheque listed for that deposit.
    ''' </summary>
    <Fact>
    Public Sub ChequesBankedWithACashDepositAreListedByIt()
        ' Deleting the deposit's cheques first lets Single below succeed on reruns.
        Sql("DELETE FROM TransactionCheque WHERE TransactionCashDepositID = 130281; INSERT INTO TransactionCheque (TransactionCashDepositID, Bank, ChequeNumber, TotalAmount) VALUES (130281, 'Bank', '77', 20)")
        Assert.Equal("77", TransactionChequeService.ListByTransactionCashDepositID(130281).Single().ChequeNumber)
    End Sub

    ''' <summary>
    ''' Getting the id for an unknown control-info system code creates its definition. A POS row
    ''' recorded under that id then appears in the day's cash-up listing with its count.
    ''' </summary>
    <Fact>
    Public Sub PosControlInfoOfAnUnknownCodeIsDefinedOnceAndListedForTheDaysCashup()
        ' Both the transaction rows and the definition with system code C13004 are removed, so the
        ' lookup below starts from an unknown code.
        Sql("DELETE FROM TransactionControlInfo WHERE EntityID = 13004; DELETE FROM ControlInfo WHERE ControlInfoSystemCode = 'C13004'")
        ' The lookup takes a description and a system code and returns a positive id for the code.
        Dim id = ControlInfoService.GetUndefinedId("No Sale", "C13004")
        Assert.True(id > 0)
        ' The returned id must equal the highest ControlInfoID carrying that system code, that is,
        ' the definition just made for it.
        Assert.Equal(id, CLng(Sql("SELECT MAX(ControlInfoID) FROM ControlInfo WHERE ControlInfoSystemCode = 'C13004'")))
        ' Many positional arguments go in here. The one after the 0D amount, 3, is the count that
        ' the cash-up listing shows as ControlInfoCount below. The test only expects a positive
        ' result.
        Dim added = TransactionControlInfoService.InsertPOS(id, 13004, 1, 13000, "2026", #12/14/2026#, #12/14/2026#, 12, #12/14/2026 1:00:00 PM#, 2, "Ann", 0D, 3, 0, 130041, "", 1, 1, "", "", 130042, #12/14/2026#, 130043)
        Assert.True(added > 0)
        ' The listing returns a DataSet. Single asserts that the entity has exactly one
        ' control-info row for the day.
        Dim row = TransactionControlInfoService.ListByDayForCashup(13004, #12/14/2026#).Tables(0).Rows.Cast(Of DataRow).Single()
        ' The description "No Sale" was only ever given to the definition, so its presence shows
        ' the listing takes it from there.
        Assert.Equal({"No Sale", "3"}, {CStr(row("Description")), CStr(row("ControlInfoCount"))})
    End Sub

    ''' <summary>
    ''' Writes POS figures for a day twice, then takes in the day's cash deposits, and expects one
    ''' weekly row that carries the later POS figures and the summed deposits.
    ''' </summary>
    <Fact>
    Public Sub PosDayGoesToItsWeekAndTakesTheDaysCashDeposits()
        ' `DELETE d FROM ... d` is MySQL's aliased delete. Two deposits are seeded for the day:
        ' cash 300 + 200 = 500 and cheques 20 + 0 = 20.
        Sql("DELETE d FROM TransactionCashDetail d WHERE d.EntityID = 13005; DELETE FROM TransactionCashTotal WHERE EntityID = 13005; DELETE FROM TransactionCashDeposit WHERE EntityID = 13005; " &
            "INSERT INTO TransactionCashDeposit (EntityID, `Type`, BusinessDay, StartDate, EndDate, CashDeposit, CheckDeposit) VALUES (13005, 1, '2026-12-14', '2026-12-14 06:00', '2026-12-14 14:00', 300, 20), (13005, 1, '2026-12-14', '2026-12-14 14:00', '2026-12-14 22:00', 200, 0)")
        ' On the first call for an empty week the test expects 2 affected rows.
        Assert.Equal(2, TransactionCashDetailService.InsertOrUpdateFromPOS(13005, "2026", #12/14/2026#, #12/20/2026#, #12/14/2026#, 80, 510, 46, 1, 13000, 12, 0.1))
        Assert.Equal(1, TransactionCashDetailService.InsertOrUpdateFromPOS(13005, "2026", #12/14/2026#, #12/20/2026#, #12/14/2026#, 85, 515, 47, 1, 13000, 12, 0.1))
        ' Folding the day's deposits into the cash detail is expected to touch exactly one row.
        Assert.Equal(1, TransactionCashDetailService.UpdateFromCashDeposit(13005, "2026", #12/14/2026#, #12/20/2026#, #12/14/2026#))
        ' The week runs from the day through six days later. Single asserts one row, because only
        ' one day received data.
        Dim day = TransactionCashTotalService.GetTransactionByWeek(13005, "2026", #12/14/2026#, #12/20/2026#).Tables(0).Rows.Cast(Of DataRow).Single()
        ' The expected values are the second POS call's 85 and 515, plus deposits of 500 (300 +
        ' 200) and 20 (20 + 0).
        Assert.Equal({85D, 515D, 500D, 20D}, {CDec(day("CustomerCount")), CDec(day("Cash_In_Draw")), CDec(day("CashDeposit")), CDec(day("CheckDeposit"))})
    End Sub

    ''' <summary>
    ''' Creates a financial group with a cash-deposit type member, links a deposit amount to it by
    ''' SQL, and expects the linked-group lookup to return that amount and description. It also
    ''' checks a petty-cash group member's calculation option.
    ''' </summary>
    <Fact>
    Public Sub NewFinancialGroupOfTheCashDepositTypeIsLinkedWithTheDepositsAmount()
        ' Deletion goes child first: links, then members joined to the group by description, then
        ' the group itself. The description carries the entity number so other tests' groups stay
        ' untouched.
        Sql("DELETE FROM TransactionCashDepositFinancial WHERE TransactionCashDepositID = 130061; DELETE m FROM FinancialTypeMember m JOIN FinancialGroups g USING (FinancialGroupID) WHERE g.Description = 'Safe drop 13006'; DELETE FROM FinancialGroups WHERE Description = 'Safe drop 13006'")
        Dim groupId As Short
        ' The new group id comes back through the ByRef Short argument. The test expects 1
        ' affected row.
        Assert.Equal(1, CashManagement.FinancialGroupService.InsertFinancialGroup("Safe drop 13006", groupId))
        Dim memberId As Short
        ' The member id likewise comes back through a ByRef Short. The member ties the new group
        ' to the cash-deposit financial type.
        Assert.Equal(1, CashManagement.FinancialGroupService.InsertFinancialTypeMember(BusinessObjects.CashManagement.FinancialType.Type.CashDeposit, groupId, memberId, 1, 5, True, 0, 0, 0))
        ' A positive id on both shows that both ByRef outputs were filled.
        Assert.True(groupId > 0 AndAlso memberId > 0)
        ' The link is written straight to the table, giving deposit 130061 an amount of 250 in the
        ' new group.
        Sql($"INSERT INTO TransactionCashDepositFinancial (TransactionCashDepositID, FinancialTypeID, FinancialGroupID, Amount) VALUES (130061, 2, {groupId}, 250)")
        ' The lookup goes through the IoC container's interface instead of a shared method. It
        ' returns every group linked to the deposit for that type.
        Dim linked = IoC.Resolve(Of Interfaces.CashManagement.IFinancialGroupService)().GetLinkedGroupsByCashDeposit(BusinessObjects.CashManagement.FinancialType.Type.CashDeposit, 130061)
        ' The predicate Single picks this test's group out of anything else linked to the deposit,
        ' and expects exactly one match.
        Assert.Equal(250D, linked.Single(Function(g) g.FgID = groupId).Amount)
        Assert.Equal("Safe drop 13006", linked.Single(Function(g) g.FgID = groupId).FgDescription)
        ' Any earlier member for petty-cash type 130062 is removed first, so the lookup below
        ' finds only this one, with calculation option 2.
        Sql($"DELETE FROM FinancialGroupMember WHERE PettyCashTypeID = 130062; INSERT INTO FinancialGroupMember (FinancialGroupID, CalculationOptionEnum, PettyCashTypeID) VALUES ({groupId}, 2, 130062)")
        ' Single asserts that exactly one member is associated with the petty-cash type, and that
        ' it carries option 2.
        Assert.Equal(2, IoC.Resolve(Of Interfaces.CashManagement.IFinancialGroupService)().GetFinancialGroupMembersAssociatedWithPettyCashTypeId(BusinessObjects.CashManagement.FinancialType.Type.CashDeposit, 130062).Single().CalculationOptionEnum)
    End Sub

    ''' <summary>A cashier shift of Ann (06:00-14:00 on 14 Dec) at the store, with 320 of POS cash sales in a cash-deposit financial group of its own.</summary>
    Private Shared Sub SeedCashierShift(ByVal entityId As Long)
        ' The ids are derived from the entity. For 13007 that gives shift 130071, control info
        ' 130075 and group "Cash sales 13007". The cashier-shift tests pass the shift id as their
        ' first argument.
        Dim shiftId = entityId * 10 + 1, controlId = entityId * 10 + 5, group = "Cash sales " & entityId
        ' Old rows are cleared child first, including audits, so audit counts start at zero. Then
        ' the script seeds: a group with a cash-deposit type member; a group member tied to the
        ' control info; the control info named as the group; a 320 control-info row at 10:00,
        ' inside the 06:00-14:00 shift; the entity; and the shift. REPLACE overwrites on reruns.
        Sql($"DELETE f FROM TransactionCashDepositFinancial f JOIN TransactionCashDeposit d USING (TransactionCashDepositID) WHERE d.EntityID = {entityId}; DELETE FROM TransactionCashDeposit WHERE EntityID = {entityId}; " &
            $"DELETE FROM TransactionCashCount WHERE EntityID = {entityId}; DELETE FROM TransactionControlInfo WHERE EntityID = {entityId}; DELETE FROM Audit WHERE EventEntityID = {entityId}; " &
            $"DELETE FROM FinancialGroupMember WHERE ControlInfoID = {controlId}; DELETE m FROM FinancialTypeMember m JOIN FinancialGroups g USING (FinancialGroupID) WHERE g.Description = '{group}'; DELETE FROM FinancialGroups WHERE Description = '{group}'; " &
            $"INSERT INTO FinancialGroups (Description) VALUES ('{group}'); INSERT INTO FinancialTypeMember (FinancialTypeID, FinancialGroupID, OperationEnum, SortOrder, Active) SELECT 2, FinancialGroupID, 1, 1, TRUE FROM FinancialGroups WHERE Description = '{group}'; " &
            $"INSERT INTO FinancialGroupMember (FinancialGroupID, ControlInfoID) SELECT FinancialGroupID, {controlId} FROM FinancialGroups WHERE Description = '{group}'; REPLACE INTO ControlInfo (ControlInfoID, Description) VALUES ({controlId}, '{group}'); " &
            $"INSERT INTO TransactionControlInfo (EntityID, TransactionDate, ControlInfoAmount, ClerkName, ClerkID, ControlInfoID) VALUES ({entityId}, '2026-12-14 10:00', 320, 'Ann', 130072, {controlId}); " &
            $"INSERT IGNORE INTO Entity (EntityID) VALUES ({entityId}); REPLACE INTO MXShift (MXShiftID, EntityID, ShiftNumber, ShiftOpen, ShiftClose, BusinessDay, ClerkID, ClerkName) VALUES ({shiftId}, {entityId}, 1, '2026-12-14 06:00', '2026-12-14 14:00', '2026-12-14', 130072, 'Ann')")
    End Sub

    ''' <summary>
    ''' Packs one deposit row into text: cash deposit, cash over, authorised flag, and whether a
    ''' register count reference was set. MySQL renders the comparison and the flag as 1 or 0. The
    ''' text is compared whole by the tests.
    ''' </summary>
    Private Shared Function ShiftDeposit(ByVal entityId As Long) As String
        Return CStr(Sql($"SELECT CONCAT(CashDeposit, ' ', CashOver, ' ', IsAuthorized, ' ', RegisterCountRefID > 0) FROM TransactionCashDeposit WHERE EntityID = {entityId}"))
    End Function

    ''' <summary>
    ''' For the first POS kind, counting 300 against the seeded 320 of sales is expected to make an
    ''' authorised deposit with a register count reference and a cash over of -20, plus one audit
    ''' row.
    ''' </summary>
    <Fact>
    Public Sub BreezeCashierShiftDepositIsCountedAgainstItsFinancialGroups()
        SeedCashierShift(13007)
        ' 130071 is the shift id derived by the seeding for entity 13007. The counted amount is
        ' 300.
        Assert.True(CashManagement.TransactionCashDepositFinancialService.CreateCashierShiftDepositWithCashCountBreeze(130071, 13007, 1, 13000, #12/14/2026 2:05:00 PM#, #12/14/2026#, #12/14/2026#, #12/20/2026#, 12, "2026", "Ann", 130072, 1, 300D, False))
        ' The expected over is 300 counted minus 320 of sales, which gives -20. Both trailing 1s
        ' mean the deposit is authorised and has a register count reference.
        Assert.Equal("300.0000 -20.0000 1 1", ShiftDeposit(13007))
        ' Audits for the entity were cleared by the seeding, so this title must appear exactly
        ' once.
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM Audit WHERE EventEntityID = 13007 AND AuditTitle = 'Cashier Shift Deposit Created'"))
    End Sub

    ''' <summary>
    ''' The same flow for a second POS kind: counting 330 against 320 of sales is expected to give
    ''' an over of +10.
    ''' </summary>
    <Fact>
    Public Sub NaxmlCashierShiftDepositIsCountedAgainstItsFinancialGroups()
        SeedCashierShift(13008)
        ' Shift 130081 and entity 13008 follow the seeding rule entity * 10 + 1.
        Assert.True(CashManagement.TransactionCashDepositFinancialService.CreateCashierShiftDepositWithCashCountNAXML(130081, 13008, 1, 13000, #12/14/2026 2:05:00 PM#, #12/14/2026#, #12/14/2026#, #12/20/2026#, 12, "2026", "Ann", 130072, 1, 330D, False))
        ' The over is 330 - 320 = 10, and the deposit is authorised with a count reference.
        Assert.Equal("330.0000 10.0000 1 1", ShiftDeposit(13008))
    End Sub

    ''' <summary>
    ''' The same flow for a third POS kind: an exact count of 320 gives no over. A later amount
    ''' update made inside a rolled-back transaction must leave the stored amount unchanged.
    ''' </summary>
    <Fact>
    Public Sub RadiantCashierShiftDepositIsCountedAgainstItsFinancialGroups()
        SeedCashierShift(13009)
        ' This variant returns the deposit object rather than a Boolean, so its dates can be
        ' checked.
        Dim deposit = CashManagement.TransactionCashDepositFinancialService.CreateCashierShiftDepositWithCashCountRadiant(130091, 13009, 1, 13000, #12/14/2026 2:05:00 PM#, #12/14/2026#, #12/14/2026#, #12/20/2026#, 12, "2026", "Ann", 130072, 1, 320D, False)
        ' The deposit ends at 14:00, the shift's close, not at the 14:05 time passed in.
        Assert.Equal(#12/14/2026 2:00:00 PM#, deposit.EndDate)
        Assert.Equal("320.0000 0.0000 1 1", ShiftDeposit(13009))
        ' The update below takes the caller's transaction. Rolling it back should undo that
        ' update's database work.
        Dim transaction = DataUtility.BeginTransaction()
        ' The group is named by its description, and the new amount of 300 replaces the 320 only
        ' inside the transaction.
        Assert.True(CashManagement.TransactionCashDepositFinancialService.UpdateCashierShiftDepositFinancialRadiant(13009, #12/14/2026#, "Ann", 1, "Cash sales 13009", 1, 300D, transaction))
        DataUtility.RollbackTransaction(transaction)
        ' The link still holds 320 after the rollback.
        Assert.Equal(320D, CDec(Sql("SELECT f.Amount FROM TransactionCashDepositFinancial f JOIN TransactionCashDeposit d USING (TransactionCashDepositID) JOIN FinancialGroups g USING (FinancialGroupID) WHERE d.EntityID = 13009 AND g.Description = 'Cash sales 13009'")))
    End Sub

    ''' <summary>
    ''' Passing a shift of store 13007 with entity 13010 must throw, and no deposit may be written
    ''' for either store.
    ''' </summary>
    <Fact>
    Public Sub CashierShiftOfAnotherStoreMakesNoDeposit()
        ' The seeding also clears entity 13007's deposits, so the zero count below reflects only
        ' the failed call.
        SeedCashierShift(13007)
        Assert.Throws(Of MMS.Utilities.MxException)(Function() CashManagement.TransactionCashDepositFinancialService.CreateCashierShiftDepositWithCashCountBreeze(130071, 13010, 1, 13000, #12/14/2026 2:05:00 PM#, #12/14/2026#, #12/14/2026#, #12/20/2026#, 12, "2026", "Ann", 130072, 1, 300D, False))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM TransactionCashDeposit WHERE EntityID IN (13007, 13010)"))
    End Sub

    ''' <summary>
    ''' Adds a cash-up settings record linked to a store and then changes it. It also adds two
    ''' floats for the store and expects the float numbering and the audit rows.
    ''' </summary>
    <Fact>
    Public Sub CashupSettingsAreAddedThenChangedAndAStoreFloatIsAddedAndAudited()
        ' All three tables are cleared for this description or entity, so the float number and
        ' audit count below start from nothing.
        Sql("DELETE FROM CashUpSettings WHERE Description = 'Blind 13011'; DELETE FROM StoreFloat WHERE EntityID = 13011; DELETE FROM Audit WHERE EventEntityID = 13011")
        ' The object has no id yet, so the call stores it as new. The list links it to store
        ' 13011.
        Assert.Equal(1, CashupSettingsService.InsertUpdate(New CashUpSettings With {.Description = "Blind 13011", .UseBlindCount = True, .FloatMinimum = 150D, .ControlVersion = "2"}, New List(Of Long) From {13011}))
        ' Reading it back by description yields the stored id, which the update and lookup below
        ' rely on.
        Dim stored = CashupSettingsService.GetByDescription("Blind 13011")
        stored.FloatMinimum = 175D
        ' The same object, now carrying its id, is saved again with an empty store list. One
        ' affected row is expected.
        Assert.Equal(1, CashupSettingsService.InsertUpdate(stored, New List(Of Long)))
        ' Reading by id shows the change from 150 to 175 was kept.
        Assert.Equal(175D, CashupSettingsService.ListByCashupSettingsID(stored.CashupSettingsID).FloatMinimum)
        ' Each call adds a float. After two calls the highest float number is 2, so numbering
        ' counts up per store.
        Assert.Equal(1, CashupService.AddStoreFloat(13011))
        CashupService.AddStoreFloat(13011)
        Assert.Equal(2L, Sql("SELECT MAX(FloatNumber) FROM StoreFloat WHERE EntityID = 13011"))
        ' The test expects exactly two audit rows in total for the entity after the settings calls
        ' and both floats.
        Assert.Equal(2L, Sql("SELECT COUNT(*) FROM Audit WHERE EventEntityID = 13011"))
    End Sub

    ''' <summary>
    ''' Two deposits are seeded with authorised levels 2 and 1. Only the level-2 one is expected to
    ''' count as manager-authorised; the level-1 one counts as team-authorised.
    ''' </summary>
    <Fact>
    Public Sub OnlyAManagersCashupAuthorisationCountsAsManagers()
        ' Explicit ids let the checks below name each deposit.
        Sql("DELETE FROM TransactionCashDeposit WHERE EntityID = 13012; INSERT INTO TransactionCashDeposit (TransactionCashDepositID, EntityID, `Type`, StartDate, EndDate, AuthorisedLevel) VALUES " &
            "(130121, 13012, 1, '2026-12-14 06:00', '2026-12-14 14:00', 2), (130122, 13012, 1, '2026-12-14 14:00', '2026-12-14 22:00', 1)")
        Assert.True(CashupService.IsCashupAuthorisedManager(130121))
        Assert.False(CashupService.IsCashupAuthorisedManager(130122))
        Assert.True(CashupService.IsCashupAuthorisedTeam(130122))
    End Sub

    ''' <summary>
    ''' Inserts a petty-cash withdrawal, then deletes it, which should add its amount to the day's
    ''' cash over/under under the given user name. The line is then inserted again and updated
    ''' through the adjusting method.
    ''' </summary>
    <Fact>
    Public Sub DeletedPettyCashLineTakesItsAmountBackIntoTheDaysCashOverUnder()
        ' Petty cash, over/under and audit rows of the entity are cleared, so the counts and the
        ' single over/under row below are this test's own.
        Sql("DELETE FROM TransactionPettyCash WHERE EntityId = 13013; DELETE FROM CashOverUnder WHERE EntityID = 13013; DELETE FROM Audit WHERE EventEntityID = 13013")
        ' The withdrawal is 25 at 11:00 on the business day.
        Dim line As New BusinessObjects.CashManagement.TransactionPettyCash With {.EntityId = 13013, .Transactiondate = #12/14/2026 11:00:00 AM#, .BusinessDay = #12/14/2026#, .TotalAmount = 25D, .GLAccountNumber = "6100", .Supplier = "Milk run", .PettyCashTypeID = PettyCashType.Withdrawal, .ClerkIDName = "Ann"}
        Assert.Equal(1, PettyCashService.Insert(line))
        ' The insert writes the new key back into the object. It must equal the highest key stored
        ' for the entity.
        Assert.Equal(Sql("SELECT MAX(TransactionpettyCashId) FROM TransactionPettyCash WHERE EntityId = 13013"), CObj(line.TransactionpettyCashId))
        ' The delete uses the key written back above. The user name passed is stored on the
        ' over/under row.
        PettyCashService.DeleteAndAdjustCashOverUnder(line.TransactionpettyCashId, "max")
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM TransactionPettyCash WHERE EntityId = 13013"))
        ' The over/under row is dated with the line's transaction time, 11:00, and holds the
        ' withdrawn 25 as a positive amount.
        Assert.Equal("25.0000 max", Sql("SELECT CONCAT(Amount, ' ', UserName) FROM CashOverUnder WHERE EntityID = 13013 AND TransactionDate = '2026-12-14 11:00'"))
        ' Three audit rows are expected in total for the entity after the insert and the delete.
        Assert.Equal(3L, Sql("SELECT COUNT(*) FROM Audit WHERE EventEntityID = 13013"))
        ' The same object is inserted again, which gives it a fresh key for the update below.
        Assert.Equal(1, PettyCashService.Insert(line))
        line.TotalAmount = 30D
        ' Raising the amount to 30 through the adjusting update is expected to affect one row.
        Assert.Equal(1, PettyCashService.UpdateWithClerkIDNameAndAdjustCashOverUnder(line, "max"))
    End Sub

    ''' <summary>
    ''' Records a cash banking transaction of 500, then splits 120 off it. The original keeps its
    ''' banking and 380, and the split-off row has no banking.
    ''' </summary>
    <Fact>
    Public Sub BankingTransactionIsRecordedAndItsExcessSplitOff()
        Sql("DELETE FROM BankingTransaction WHERE EntityID = 13015")
        ' The transaction belongs to banking 130151 and cash deposit 130152, with 500 expected.
        Dim cash As New BankingTransaction With {.BankingID = 130151, .EntityID = 13015, .TransactionDate = #12/14/2026 10:00:00 PM#, .BusinessDay = #12/14/2026#, .Type = "Cash", .ClerkName = "Ann", .ExpectedDeposit = 500D, .TransactionCashDepositID = 130152}
        ' The second argument is passed as Nothing.
        Assert.Equal(1, BankingTransactionService.InsertBankingTransactionComplete(cash, Nothing))
        ' The key is read back, because the insert returns a row count.
        Dim id As Long = Sql("SELECT BankingTransactionID FROM BankingTransaction WHERE EntityID = 13015")
        ' The split is expected to affect two rows: the original reduced and a new row added.
        Assert.Equal(2, BankingTransactionService.InsertSplitTransaction(id, 120D))
        ' Rows are ordered by id, so the original comes first: banking 130151 with 500 - 120 =
        ' 380. The new row follows, with no banking, shown as NULL, and 120.
        Assert.Equal("130151 380.0000,NULL 120.0000", Sql("SELECT GROUP_CONCAT(CONCAT(IFNULL(BankingID, 'NULL'), ' ', ExpectedDeposit) ORDER BY BankingTransactionID) FROM BankingTransaction WHERE EntityID = 13015"))
        ' Looking up by the cash deposit returns the original row with its reduced 380.
        Assert.Equal(380D, BankingTransactionService.GetByTransactionCashDeposit(130152).ExpectedDeposit)
    End Sub

    ''' <summary>
    ''' Updates the seeded card and voucher reconciliations of a banking close with collected
    ''' amounts, adds a petty-cash reconciliation, and reads all three back.
    ''' </summary>
    <Fact>
    Public Sub EftposVoucherAndPettyCashTakingsAreReconciledForTheBankingClose()
        ' A card takings row of 800 and a voucher row of 60 are seeded under close 130161 for the
        ' day.
        Sql("DELETE FROM BankingEftposRecon WHERE EntityID = 13016; DELETE FROM BankingVoucherRecon WHERE EntityID = 13016; DELETE FROM BankingPettyCashRecon WHERE EntityID = 13016; " &
            "INSERT INTO BankingEftposRecon (EntityID, TransactionDate, BankingCloseID, CardType, AmountDeposit) VALUES (13016, '2026-12-14', 130161, 'Visa', 800); " &
            "INSERT INTO BankingVoucherRecon (EntityID, TransactionDate, BankingCloseID, VoucherType, Amount) VALUES (13016, '2026-12-14', 130161, 'Gift', 60)")
        ' Single asserts that one card row exists for the entity and day.
        Dim eftpos = BankingEftposReconService.ListByEntityIdAndDate(13016, #12/14/2026#).Single()
        eftpos.AmountCollected = 790D
        ' The variance is set by the caller here, as 790 collected minus 800 deposited, which
        ' gives -10.
        eftpos.Variance = -10D
        eftpos.HOConfirmedByUserID = 130162
        eftpos.Collected = True
        Assert.Equal(1, BankingEftposReconService.UpdateEftposRecon_Authorise(eftpos))
        ' The voucher listing also takes the close id.
        Dim voucher = BankingVoucherReconService.ListByEntityIdAndDate(13016, #12/14/2026#, 130161).Single()
        voucher.AmountCollected = 60D
        voucher.HOConfirmedByUserID = 130162
        voucher.Collected = True
        Assert.Equal(1, BankingVoucherReconService.UpdateVoucherReconAuthorise(voucher))
        ' The petty-cash reconciliation is inserted as a new object of 15 with 1.5 GST.
        Assert.Equal(1, BankingPettyCashReconService.InsertReconPettyCash(New BankingPettyCashRecon With {.EntityID = 13016, .TransactionDate = #12/14/2026#, .BankingCloseID = 130161, .ReconGLAccountNumber = "6100", .ReconClerkIDName = "Ann", .AmountDeposit = 15D, .GST = 1.5D}))
        ' Both rows are read in one query. Collected is shown as 1, meaning true, and the voucher
        ' was collected in full at 60.
        Assert.Equal("790.0000 -10.0000 1,60.0000 1", Sql("SELECT CONCAT((SELECT CONCAT(AmountCollected, ' ', Variance, ' ', Collected) FROM BankingEftposRecon WHERE EntityID = 13016), ',', (SELECT CONCAT(AmountCollected, ' ', Collected) FROM BankingVoucherRecon WHERE EntityID = 13016))"))
        Assert.Equal(15D, BankingPettyCashReconService.GetByEntityDate(13016, #12/14/2026#).Single().AmountDeposit)
    End Sub

    ''' <summary>
    ''' A store has no banking setting until it is linked to one. Once linked, the setting's values
    ''' come back through both listing methods, and a second change-fund update replaces the first.
    ''' </summary>
    <Fact>
    Public Sub StoreTakesItsBankingSettingOnceLinkedAndKeepsItsChangeFund()
        ' The setting is seeded with two deposits and current-day-only transactions.
        Sql("DELETE FROM EntityBankingSettings WHERE EntityID = 13017; DELETE FROM BankingSettings WHERE BankingSettingsID = 130171; DELETE FROM EntityFloat WHERE EntityID = 13017; " &
            "INSERT INTO BankingSettings (BankingSettingsID, Description, NumberOfDeposits, OnlyIncludeCurrentDayTransactions) VALUES (130171, 'Two bags 13017', 2, TRUE)")
        ' Nothing is returned before the link exists.
        Assert.Null(BankingService.BankingSettings_ListByEntityID(13017))
        Assert.Equal(1, BankingService.InsertEntityBankingSetting(130171, 13017))
        Dim settings = BankingService.BankingSettings_ListByEntityID(13017)
        Assert.Equal(2, settings.NumberOfDeposits)
        Assert.True(settings.OnlyIncludeCurrentDayTransactions)
        ' The deposit-settings listing returns the same setting, identified by its description.
        Assert.Equal("Two bags 13017", BankingService.BankingDepositSettings_ListByEntityID(13017).Description)
        ' The first update is expected to affect one row. The second one, to 300, must replace the
        ' 250.
        Assert.Equal(1, BankingService.UpdateStoreChangeFund(13017, 250))
        BankingService.UpdateStoreChangeFund(13017, 300)
        ' The change fund comes back as a row read by column name.
        Assert.Equal(300D, CDec(BankingService.GetStoreChangeFund(13017)("StoreChangeFund")))
    End Sub

    ''' <summary>A store that banks once a day, its own day's cash-ups only, with two authorised cash-ups (300, 200) and one not yet authorised on 14 Dec.</summary>
    Private Shared Sub SeedBankingStore(ByVal entityId As Long)
        ' The settings id is entity * 10 + 1, for example 130191 for 13019.
        Dim settingsId = entityId * 10 + 1
        ' Rows are cleared child first. Then the script seeds a banking setting of one deposit and
        ' current-day transactions only, a cash-up setting, and three deposits for the day: 300
        ' and 200 authorised, and 90 not authorised.
        Sql($"DELETE t FROM BankingTransaction t WHERE t.EntityID = {entityId}; DELETE FROM Banking WHERE EntityID = {entityId}; DELETE FROM TransactionCashDeposit WHERE EntityID = {entityId}; " &
            $"DELETE FROM EntityBankingSettings WHERE EntityID = {entityId}; DELETE FROM BankingSettings WHERE BankingSettingsID = {settingsId}; DELETE FROM EntityCashupSettings WHERE EntityID = {entityId}; DELETE FROM CashUpSettings WHERE Description = 'Cash-up {entityId}'; " &
            $"INSERT INTO BankingSettings (BankingSettingsID, Description, NumberOfDeposits, OnlyIncludeCurrentDayTransactions) VALUES ({settingsId}, 'Daily {entityId}', 1, TRUE); INSERT INTO EntityBankingSettings (BankingSettingsID, EntityID) VALUES ({settingsId}, {entityId}); " &
            $"INSERT INTO CashUpSettings (Description) VALUES ('Cash-up {entityId}'); INSERT INTO EntityCashupSettings (CashUpSettingsID, EntityID) SELECT CashupSettingsID, {entityId} FROM CashUpSettings WHERE Description = 'Cash-up {entityId}'; " &
            $"INSERT INTO TransactionCashDeposit (EntityID, `Type`, BusinessDay, StartDate, EndDate, ClerkName, CashDeposit, IsAuthorized) VALUES ({entityId}, 1, '2026-12-14', '2026-12-14 06:00', '2026-12-14 14:00', 'Ann', 300, TRUE), " &
            $"({entityId}, 1, '2026-12-14', '2026-12-14 14:00', '2026-12-14 22:00', 'Bob', 200, TRUE), ({entityId}, 1, '2026-12-14', '2026-12-14 15:00', '2026-12-14 23:00', 'Cy', 90, FALSE)")
        ' The cached banking settings are cleared so the service reads the ones just seeded. The
        ' ?. skips the call when nothing is cached.
        ServiceCache.GetBankingSettings("")?.Clear()
    End Sub

    ''' <summary>
    ''' Creating a night banking for the day takes the two authorised cash-ups, 300 + 200 = 500, and
    ''' leaves out the unauthorised 90. Creating it again returns the same banking without adding
    ''' transactions.
    ''' </summary>
    <Fact>
    Public Sub NightBankingTakesTheDaysAuthorisedCashupsOnce()
        SeedBankingStore(13019)
        Dim create = IoC.Resolve(Of Interfaces.CashManagement.IBankingCreateService)()
        ' The expected total is 500, because the 90 deposit is not authorised.
        Dim banking = create.CreateBanking(13019, #12/14/2026#, 12, "2026", BankingService.BankingType.Night, True)
        Assert.Equal(500D, banking.ExpectedDepositTotal)
        ' The slip built from the banking id shows the same 500.
        Assert.Equal(500D, BankingService.CreateBankingSlip(banking.BankingID).ExpectedDepositTotal)
        ' The summary range reaches the next day and counts the two transactions.
        Assert.Equal(2L, BankingService.SelectCloseTransactionSummary(#12/14/2026#, #12/15/2026#, 13019).TransactionCount)
        ' A second create for the same store, day and type returns the first banking's id.
        Assert.Equal(banking.BankingID, create.CreateBanking(13019, #12/14/2026#, 12, "2026", BankingService.BankingType.Night, True).BankingID)
        ' Two transactions remain, so the second create added none.
        Assert.Equal(2L, Sql("SELECT COUNT(*) FROM BankingTransaction WHERE EntityID = 13019"))
    End Sub

    ''' <summary>
    ''' With two bankings of one type already on the day, creating a night banking is expected to
    ''' throw, and no banking transactions may be written.
    ''' </summary>
    <Fact>
    Public Sub TwoBankingsOfOneTypeOnADayStopTheBanking()
        SeedBankingStore(13020)
        ' Both seeded rows share type id 3 and the day.
        Sql("INSERT INTO Banking (EntityID, CreateDate, TransactionDate, BankingTypeID) VALUES (13020, '2026-12-14', '2026-12-14', 3), (13020, '2026-12-14', '2026-12-14', 3)")
        Assert.Throws(Of RENVATEC.Utilities.MxDataException)(Function() IoC.Resolve(Of Interfaces.CashManagement.IBankingCreateService)().CreateBanking(13020, #12/14/2026#, 12, "2026", BankingService.BankingType.Night, True))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM BankingTransaction WHERE EntityID = 13020"))
    End Sub

    ''' <summary>
    ''' Authorising and banking a morning banking stores the envelope number and banker on it.
    ''' Releasing it makes it count as not authorised.
    ''' </summary>
    <Fact>
    Public Sub MorningBankingIsAuthorisedAndBankedThenReleased()
        Sql("DELETE FROM Banking WHERE EntityID = 13021; INSERT INTO Banking (BankingID, EntityID, CreateDate, TransactionDate, BankingTypeID, ExpectedDepositTotal) VALUES (130211, 13021, '2026-12-14', '2026-12-14', 1, 500)")
        Dim authorisation As New BankingAuthorisation With {.BankingID = 130211, .BEDEnvelopeNumber = "E-77", .PreparedByName = "Ann", .PreparedByAuthorised = True, .BankedByName = "Max", .BankedByAuthorised = True, .Completed = True}
        ' The authorisation object carries the envelope number, the two names and their flags.
        Assert.True(BankingService.AuthoriseAndBank(13021, #12/14/2026#, 500D, 1, authorisation, False))
        Assert.True(BankingService.IsBankingAuthorised(130211, 1))
        ' The envelope number and banker name are read straight from the table.
        Assert.Equal("E-77 Max", Sql("SELECT CONCAT(BEDEnvelopeNumber, ' ', BankedByName) FROM Banking WHERE BankingID = 130211"))
        ' Release returns True for a known banking, and the check after it then reports not
        ' authorised.
        Assert.True(BankingService.ReleaseBanking(130211, 1))
        Assert.False(BankingService.IsBankingAuthorised(130211, 1))
    End Sub

    ''' <summary>
    ''' Releasing an id that no banking has is expected to return False rather than throw.
    ''' </summary>
    <Fact>
    Public Sub UnknownBankingIsNotReleased()
        Assert.False(BankingService.ReleaseBanking(139997, 1))
    End Sub

    ''' <summary>
    ''' Saves a banking close as a draft and then authorises it. The draft's comment and the
    ''' authorised figures must both persist, the close must count as authorised, and two audit rows
    ''' must be written.
    ''' </summary>
    <Fact>
    Public Sub BankingCloseIsSavedAsDraftThenAuthorisedAndAudited()
        ' The close is seeded empty for the day, and the entity is ensured with INSERT IGNORE.
        Sql("DELETE FROM BankingClose WHERE EntityID = 13022; DELETE FROM Audit WHERE EventEntityID = 13022; INSERT IGNORE INTO Entity (EntityID) VALUES (13022); " &
            "INSERT INTO BankingClose (BankingCloseID, EntityID, BankingDate) VALUES (130221, 13022, '2026-12-14')")
        Dim closes = IoC.Resolve(Of Interfaces.IBankingCloseService)()
        Dim manager As New BusinessUser With {.UserID = 130222, .UserName = "max", .EntityID = 13022}
        ' Two separate reads: this one stays unchanged and is passed as the earlier state, while
        ' the second read is the one edited.
        Dim old = closes.GetBankingCloseByBankingDate(#12/14/2026#, 13022)
        Dim close = closes.GetBankingCloseByBankingDate(#12/14/2026#, 13022)
        close.Comments = "recount the safe"
        ' The draft save gets the edited close, the user and the unchanged copy.
        Assert.True(closes.SaveDraft(close, manager, old))
        close.Eftpos = 800D
        close.CashVariance = -5D
        close.AuthorisedByUsername = "max"
        ' Authorising is expected to affect one row.
        Assert.Equal(1, closes.SaveAndAuthorise(close, manager, old))
        Dim stored = closes.GetBankingCloseByBankingDate(#12/14/2026#, 13022)
        Assert.True(stored.Authorised)
        Assert.Equal({800D, -5D}, {stored.Eftpos, stored.CashVariance})
        ' The comment saved by the draft survives the authorise.
        Assert.Equal("recount the safe", stored.Comments)
        ' The close id is checked with 3 as the second argument.
        Assert.True(BankingService.IsBankingAuthorised(130221, 3))
        ' Exactly two audit rows are expected after the draft and the authorise.
        Assert.Equal(2L, Sql("SELECT COUNT(*) FROM Audit WHERE EventEntityID = 13022"))
    End Sub

    ''' <summary>
    ''' A queued offline banking record is processed inside a committed transaction. Its sync entry
    ''' is then completed, leaving nothing queued, and the banking and its transaction are stored.
    ''' </summary>
    <Fact>
    Public Sub OfflineBankingHandedInIsStoredWithItsTransactionsAndItsSyncCompleted()
        ' One sync entry of type Banking is seeded for banking 130232.
        Sql("DELETE FROM OfflineSync WHERE EntityID = 13023; DELETE FROM BankingTransaction WHERE EntityID = 13023; DELETE FROM Banking WHERE EntityID = 13023; " &
            "INSERT INTO OfflineSync (OfflineSyncId, EntityID, SyncType, RecordID) VALUES (130231, 13023, 'Banking', 130232)")
        ' The next record for the entity is the seeded entry.
        Dim sync = OfflineServiceShared.GetNextRecordToSync(13023)
        Assert.Equal(OfflineSyncType.Banking, sync.SynchronisationType)
        ' The header carries banking 130232 with 320 expected, and one cash transaction of 320.
        ' The transaction's banking id is not set.
        Dim record As New OfflineBankingRecord With {.BankingHeader = New Banking With {.BankingID = 130232, .EntityID = 13023, .CreateDate = #12/14/2026#, .TransactionDate = #12/14/2026#, .BankingTypeID = 3, .ExpectedDepositTotal = 320D},
            .BankingDetail = New OfflineBankingTransactionRecordList From {New OfflineBankingTransactionRecord(New BankingTransaction With {.EntityID = 13023, .BusinessDay = #12/14/2026#, .Type = "Cash", .ExpectedDeposit = 320D}, Nothing)}}
        Dim transaction = DataUtility.BeginTransaction()
        ' Processing runs on the caller's transaction, and the caller commits it.
        OfflineServiceShared.ProcessBanking(record, transaction)
        DataUtility.CommitTransaction(transaction)
        ' Completing the entry is expected to affect one row, after which no entry is left.
        Assert.Equal(1, OfflineServiceShared.SetSyncRecordComplete(sync))
        Assert.Null(OfflineServiceShared.GetNextRecordToSync(13023))
        ' The stored transaction is tied to banking 130232, whose header total is 320.
        Assert.Equal("130232 320.0000", Sql("SELECT CONCAT(t.BankingID, ' ', b.ExpectedDepositTotal) FROM BankingTransaction t JOIN Banking b USING (BankingID) WHERE t.EntityID = 13023"))
    End Sub

    ''' <summary>
    ''' A day whose recorded net sales and customers match the expected values validates. Both the
    ''' detail status and the validation status become 0.
    ''' </summary>
    <Fact>
    Public Sub DayWhoseNetSalesMatchThePosIsValid()
        ' The script seeds the day's open and close times, one cash detail row of 1500, 100 and 80
        ' customers, a validation with status 2, and a net-sales detail type expecting 1400 and
        ' 80. The test expects the detail to record 1400 and 80.
        Sql("DELETE FROM ValidationDetail WHERE ValidationID = 130251; DELETE FROM Validation WHERE ValidationID = 130251; DELETE FROM ValidationDetailType WHERE ValidationDetailTypeID = 130252; " &
            "DELETE FROM TransactionCashDetail WHERE EntityID = 13025; DELETE FROM MXDay WHERE EntityID = 13025; " &
            "INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay) VALUES (13025, '2026-12-14 06:00', '2026-12-14 23:00', '2026-12-14'); " &
            "INSERT INTO TransactionCashDetail (EntityID, TransactionDate, Terminal, SubAccount, CustomerCount) VALUES (13025, '2026-12-14', 1500, 100, 80); " &
            "INSERT INTO Validation (ValidationID, EntityID, BusinessDay, ValidationType, Status) VALUES (130251, 13025, '2026-12-14', 1, 2); " &
            "INSERT INTO ValidationDetailType (ValidationDetailTypeID, Code, Visible) VALUES (130252, 'NetSalesTotal', TRUE); " &
            "INSERT INTO ValidationDetail (ValidationID, ValidationDetailTypeID, ExpectedAmount, ExpectedQuantity) VALUES (130251, 130252, 1400, 80)")
        ' The validation object carries the id, entity and day.
        Assert.True(ValidateService.ValidateDay(New BusinessObjects.DataValidation.Validation With {.ValidationID = 130251, .EntityID = 13025, .BusinessDay = #12/14/2026#}))
        ' The detail now holds the recorded amount 1400 and quantity 80, with status 0.
        Assert.Equal("1400.0000 80.0000 0", Sql("SELECT CONCAT(Amount, ' ', Quantity, ' ', Status) FROM ValidationDetail WHERE ValidationID = 130251"))
        Assert.Equal(0, CInt(Sql("SELECT Status FROM Validation WHERE ValidationID = 130251")))
    End Sub

    ''' <summary>
    ''' A cashier validation with no detail rows is expected to fail, and its status to go from 0 to
    ''' 1.
    ''' </summary>
    <Fact>
    Public Sub CashierValidationWithoutDetailsIsInvalid()
        Sql("DELETE FROM ValidationDetail WHERE ValidationID = 130261; DELETE FROM Validation WHERE ValidationID = 130261; " &
            "INSERT INTO Validation (ValidationID, EntityID, TransactionDate, BusinessDay, ClerkID, ValidationType, Status) VALUES (130261, 13026, '2026-12-14 14:00', '2026-12-14', 130262, 2, 0)")
        Assert.False(ValidateService.ValidateCashier(New BusinessObjects.DataValidation.Validation With {.ValidationID = 130261, .EntityID = 13026, .TransactionDate = #12/14/2026 2:00:00 PM#, .ClerkID = 130262}))
        Assert.Equal(1, CInt(Sql("SELECT Status FROM Validation WHERE ValidationID = 130261")))
    End Sub

    ''' <summary>
    ''' Saving a draft for a close id that is not stored returns False and writes no audit row.
    ''' </summary>
    <Fact>
    Public Sub DraftOfAnUnknownBankingCloseIsNotSavedNorAudited()
        Sql("DELETE FROM Audit WHERE EventEntityID = 13027; INSERT IGNORE INTO Entity (EntityID) VALUES (13027)")
        ' The same object is passed as both the close and the earlier state.
        Dim close As New BankingClose With {.BankingCloseID = 139996, .EntityID = 13027, .BankingDate = #12/14/2026#, .Comments = "none"}
        Assert.False(IoC.Resolve(Of Interfaces.IBankingCloseService)().SaveDraft(close, New BusinessUser With {.UserName = "max", .EntityID = 13027}, close))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM Audit WHERE EventEntityID = 13027"))
    End Sub

    ''' <summary>
    ''' Authorising the close writes the day's card takings to the sales summary. Banked amounts add
    ''' up until overridden, the close's vouchers go into the voucher reconciliation, and the close
    ''' detail totals the bankings of the range and the period.
    ''' </summary>
    <Fact>
    Public Sub AuthorisedCloseAndBankingPutTheDaysEftposAndBankedOnItsSalesSummaryAndTheVouchersInTheirReconciliation()
        ' The close is seeded with vouchers of 35. Two bankings of period 50 are seeded: 400 on
        ' the day and 300 on the next day.
        Sql("DELETE FROM BankingClose WHERE EntityID = 34190; DELETE FROM SalesSummary WHERE EntityID = 34190; DELETE FROM BankingVoucherRecon WHERE EntityID = 34190; DELETE FROM Banking WHERE EntityID = 34190;
             INSERT INTO BankingClose (BankingCloseID, EntityID, BankingDate, Vouchers) VALUES (340190, 34190, '2026-12-14', 35);
             INSERT INTO Banking (EntityID, TransactionDate, FiscalYear, PeriodNo, ActualBankedTotal) VALUES (34190, '2026-12-14', 2026, 50, 400), (34190, '2026-12-15', 2026, 50, 300)")
        ' Card takings of 820 and a cash variance of -5 are authorised on the close.
        BankingService.AuthoriseBankingCloseAndEftPos(34190, #12/14/2026#, 820, 0, 0, -5, 340190, "max")
        BankingService.UpdateBankedOnSalesSummary(34190, #12/14/2026#, 400)
        ' The second call adds to the first: 400 + 100 = 500.
        BankingService.UpdateBankedOnSalesSummary(34190, #12/14/2026#, 100)
        Assert.Equal("500.0000 820.0000", Sql("SELECT CONCAT(Banked, ' ', Eftpos) FROM SalesSummary WHERE EntityID = 34190"))
        ' The override sets Banked to 450 outright, replacing 500.
        BankingService.UpdateAndOverrideBankedOnSalesSummary(34190, #12/14/2026#, 450)
        Assert.Equal(450D, CDec(Sql("SELECT Banked FROM SalesSummary WHERE EntityID = 34190")))
        ' The voucher reconciliation takes its amount, 35, from the close.
        Assert.Equal(1, BankingVoucherReconService.InsertOrUpdateAmountDeposit(34190, #12/14/2026#, 340190))
        Assert.Equal(35D, CDec(Sql("SELECT Amount FROM BankingVoucherRecon WHERE EntityID = 34190")))
        ' The range covers both bankings, so both totals are 400 + 300 = 700.
        Dim detail = BankingService.CloseDetailSelect(#12/14/2026#, #12/20/2026#, 34190, #12/14/2026#, 50, "2026")
        Assert.Equal("35 700 700", $"{detail.Vouchers:0} {detail.RangeBankedTotal:0} {detail.PeriodBankedTotal:0}")
    End Sub

    ''' <summary>
    ''' Petty-cash rows whose type is not listed are reported only when the range reaches them.
    ''' </summary>
    <Fact>
    Public Sub PettyCashOfNoKnownTypeIsInvalid()
        ' A type-1 row is seeded on the day and a type-7 row on the next day.
        Sql("DELETE FROM TransactionPettyCash WHERE EntityId = 34191; INSERT INTO TransactionPettyCash (EntityId, Transactiondate, BusinessDay, PettyCashTypeID, TotalAmount) VALUES (34191, '2026-12-14 09:00', '2026-12-14', 1, 12), (34191, '2026-12-15 09:00', '2026-12-15', 7, 12)")
        ' Exactly two types are expected, in the order Withdrawal, Deposit.
        Assert.Equal({"Withdrawal", "Deposit"}, PettyCashService.PettyCashType_ListAll().Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("Description")))
        ' The one-day range holds only the type-1 row, so nothing is reported.
        Assert.False(PettyCashService.CheckForInvalid(34191, #12/14/2026#, #12/14/2026#))
        ' Widening the range to the next day takes in the type-7 row.
        Assert.True(PettyCashService.CheckForInvalid(34191, #12/14/2026#, #12/15/2026#))
    End Sub

    ''' <summary>
    ''' Customers and tax of the day's transaction summaries are added onto the existing cash detail
    ''' row, which keeps its cash deposit.
    ''' </summary>
    <Fact>
    Public Sub CashDetailTakesTheDaysCustomersAndTaxFromTheTransactionSummaries()
        ' For the day, customers are 30 + 12 = 42 and tax is 4.5 + 2 = 6.5. The next day's summary
        ' (5 customers, tax 1) has no cash detail row.
        Sql("DELETE FROM TransactionCashDetail WHERE EntityID = 34192; DELETE FROM TransactionSummary WHERE EntityID = 34192;
             INSERT INTO TransactionSummary (EntityID, TransactionDate, Tax, CustomerCount, FiscalYear) VALUES (34192, '2026-12-14 10:00', 4.5, 30, '2026'), (34192, '2026-12-14 15:00', 2, 12, '2026'), (34192, '2026-12-15 10:00', 1, 5, '2026');
             INSERT INTO TransactionCashDetail (EntityID, TransactionDate, CashDeposit) VALUES (34192, '2026-12-14', 300)")
        TransactionCashDetailService.UpdateCashDetailFromTransactionSummary("2026", 50, #12/14/2026#, #12/15/2026#, 34192)
        ' The month-wide listing is expected to hold only one row. Its figures are 42, 6.50 and
        ' the untouched 300.
        Assert.Equal({"42 6.50 300.00"}, TransactionCashDetailService.GetCashDetailListByDate_MYOB(34192, #12/1/2026#, #12/31/2026#).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) $"{r("CustomerCount")} {r("GST_Amount"):0.00} {r("CashDeposit"):0.00}"))
    End Sub

    ''' <summary>
    ''' Links and unlinks a float-count setting for a store, reads the change-fund balance, moves
    ''' register floats, and confirms the float bags of a count.
    ''' </summary>
    <Fact>
    Public Sub StoreTakesItsFloatCountSettingItsRegisterFloatsAreMovedAndItsFloatBagsConfirmed()
        ' REPLACE keeps the setting reusable across runs. Three float counts are seeded: 480 with
        ' float 500, then 900 with float 0, then 610 with float 600.
        Sql("DELETE FROM EntityFloatCountSettings WHERE EntityID = 35010; REPLACE INTO FloatCountSettings (FloatCountSettingsID, Description) VALUES (35001, 'Float 35001'); " &
            "DELETE FROM RegisterFloatMovement WHERE EntityID = 35010; DELETE FROM RegisterConfirmation WHERE BankingFloatCountId = 350101; DELETE FROM BankingFloatCount WHERE EntityID = 35010; " &
            "INSERT INTO BankingFloatCount (EntityID, FloatDate, `Float`, Total) VALUES (35010, '2026-12-13 07:00', 500, 480), (35010, '2026-12-14 07:00', 0, 900), (35010, '2026-12-16 07:00', 600, 610)")
        Assert.Null(BankingFloatCountService.FloatCountSettings_GetByEntityID(35010))
        Assert.Equal(1, BankingFloatCountService.InsertEntityFloatCountSetting(35001, 35010))
        Assert.NotNull(BankingFloatCountService.FloatCountSettings_GetByEntityID(35010))
        Assert.NotNull(BankingFloatCountService.GetByDescription("Float 35001"))
        Assert.Equal("Float 35001", BankingFloatCountService.FloatCountSettings_GetByID(35001).Description)
        Assert.Equal(1, BankingFloatCountService.DeleteEntityFloatCountSetting(35001, 35010))
        Assert.Null(BankingFloatCountService.FloatCountSettings_GetByEntityID(35010))
        ' The balance asked for is 480. That is the row two days earlier, not the previous day's
        ' 900 (whose float is 0) nor the later 610.
        Assert.Equal(480D, BankingFloatCountService.GetChangeFundBalanceByEntityDate(35010, #12/15/2026#))
        ' Floats 1 and 2 are moved at 06:00. Float 2 then moves again at 14:00 with 4 as the
        ' second argument.
        Assert.Equal(1, Global.Brinofen.Services.CashManagement.RegisterFloatMovementService.RegisterFloatMovementAdd(35010, 1, #12/14/2026 6:00:00 AM#, #12/14/2026#, 1, 200D, 200D, 200D, 0D, 350102, 350103, 0))
        Global.Brinofen.Services.CashManagement.RegisterFloatMovementService.RegisterFloatMovementAdd(35010, 1, #12/14/2026 6:00:00 AM#, #12/14/2026#, 2, 150D, 150D, 150D, 0D, 350102, 350103, 0)
        Global.Brinofen.Services.CashManagement.RegisterFloatMovementService.RegisterFloatMovementAdd(35010, 4, #12/14/2026 2:00:00 PM#, #12/14/2026#, 2, 150D, 150D, 150D, 0D, 350102, 350103, 0)
        ' Select() with no filter returns every row. Only float 2 is expected to be out of use
        ' after its second movement.
        Assert.Equal({2}, Global.Brinofen.Services.CashManagement.RegisterFloatMovementService.GetFloatsNotInUse(35010, #12/14/2026#).Tables(0).Select().Select(Function(r) CInt(r("FloatNumber"))))
        ' The list reports float 1 as in use and float 2 as not.
        Assert.Equal({"1 True", "2 False"}, Global.Brinofen.Services.CashManagement.RegisterFloatMovementService.GetAvailableFloatsList(35010, #12/14/2026#).Select(Function(f) $"{f.FloatNumber} {f.Inuse}"))
        Dim bags As New RegisterConfirmationList From {New RegisterConfirmation With {.FloatNumber = 1, .Confirmed = True}, New RegisterConfirmation With {.FloatNumber = 2, .Confirmed = True}}
        ' Both bags are saved as confirmed under float count 350101 of the store.
        Global.Brinofen.Services.CashManagement.RegisterConfirmationService.SaveMutliple(bags, New FloatCount With {.FloatCountID = 350101, .EntityID = 35010})
        Assert.Equal({"1 True", "2 True"}, Global.Brinofen.Services.CashManagement.RegisterConfirmationService.ListByBankingFloatCountId(350101).Select(Function(b) $"{b.FloatNumber} {b.Confirmed}"))
    End Sub

    ''' <summary>
    ''' Creating a banking from the final count takes the day's final drop plus skims. A repeat call
    ''' returns the same banking, and a fiscal year given as a range text is expected to raise a SQL
    ''' client exception.
    ''' </summary>
    <Fact>
    Public Sub BankingWithFinalCountTakesTheDaysDropsAndSkimsOnce()
        ' The day has a final drop of 300 and skims of 120. The next day's 999 must not be
        ' counted.
        Sql("DELETE FROM Banking WHERE EntityID = 35020; DELETE FROM BankingFloatCount WHERE EntityID = 35020; " &
            "INSERT INTO BankingFloatCount (EntityID, FloatDate, FinalDrop, Skims) VALUES (35020, '2026-12-14 22:00', 300, 120), (35020, '2026-12-15 22:00', 999, 0)")
        Dim banking = BankingService.CreateWithFinalCountInclSkims(35020, #12/14/2026#, 50, "2026", 3).Tables(0).Rows(0)
        ' The cash drops total is 300 + 120 = 420, stored with period 50 and fiscal year 2026.
        Assert.Equal("420.0000 50 2026", $"{banking("CashDropsTotal")} {banking("PeriodNo")} {banking("FiscalYear")}")
        ' The second call for the same day returns the same banking id.
        Assert.Equal(banking("BankingID"), BankingService.CreateWithFinalCountInclSkims(35020, #12/14/2026#, 50, "2026", 3).Tables(0).Rows(0)("BankingID"))
        Assert.Throws(Of SqlClient.SqlException)(Function() BankingService.CreateWithFinalCountInclSkims(35020, #12/15/2026#, 50, "FY 2026-2027", 3)) ' the policy rethrows
    End Sub

    ''' <summary>
    ''' Only bags with a non-zero ACH amount that belong to the given day's bankings are listed.
    ''' </summary>
    <Fact>
    Public Sub AchPartsOfTheDaysDepositsAreListed()
        ' The day has bags A1 (75) and A2 (0). The next day has A3 (40).
        Sql("DELETE d FROM BankingDeposit d JOIN Banking b USING (BankingID) WHERE b.EntityID = 35030; DELETE FROM Banking WHERE EntityID = 35030; " &
            "INSERT INTO Banking (BankingID, EntityID, TransactionDate, BankingTypeID) VALUES (350301, 35030, '2026-12-14', 3), (350302, 35030, '2026-12-15', 3); " &
            "INSERT INTO BankingDeposit (BankingID, BagNo, AchAmount) VALUES (350301, 'A1', 75), (350301, 'A2', 0), (350302, 'A3', 40)")
        Dim ach = BankingDepositService.ListAchDetailsByEntityIdBusinessDay(35030, #12/14/2026#)
        ' A2 is left out for its zero amount, and A3 for its day.
        Assert.Equal({"A1 75.0000"}, ach.Select().Select(Function(r) $"{r("BagNo")} {r("AchAmount")}"))
    End Sub

    ''' <summary>
    ''' A petty-cash deposit is reported as banked only once its banking transaction has a banking
    ''' id.
    ''' </summary>
    <Fact>
    Public Sub PettyCashDepositIsLockedOnceBanked()
        ' The transaction is seeded with no banking id.
        Sql("DELETE FROM BankingTransaction WHERE EntityID = 35035; INSERT INTO BankingTransaction (BankingTransactionID, EntityID, TransactionPettyCashID) VALUES (350351, 35035, 350352)")
        Assert.False(BankingTransactionService.CheckPettyCashDeposit(350352))
        ' Setting a banking id should turn the check to True.
        Sql("UPDATE BankingTransaction SET BankingID = 350353 WHERE BankingTransactionID = 350351")
        Assert.True(BankingTransactionService.CheckPettyCashDeposit(350352))
    End Sub

    ''' <summary>
    ''' A petty-cash line on the store's reimbursable GL account is deleted with one audit row. A
    ''' delete made inside a rolled-back transaction is undone.
    ''' </summary>
    <Fact>
    Public Sub ReimbursablePettyCashLineIsDeletedThroughItsServiceAndAudited()
        ' The enum value is cast to an integer for use in the SQL.
        Dim reimbursable = CInt(ConfigurationEnum.ReimbursablePettyCashGLAccountNumber)
        ' The setting's own value is empty. The value 9935 comes through a template linked to the
        ' entity, and the petty-cash line uses that GL account.
        Sql($"DELETE FROM TransactionPettyCash WHERE EntityId = 35040; DELETE FROM Audit WHERE EventEntityID = 35040; DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {reimbursable}; " &
            "DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID = 350401; DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 350401; " &
            $"INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (350401, {reimbursable}, ''); INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (350401, 350401, '9935'); " &
            "INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (350401, 35040); " &
            "INSERT INTO TransactionPettyCash (TransactionpettyCashId, EntityId, Transactiondate, GLAccountNumber, TotalAmount) VALUES (350402, 35040, '2026-12-14 11:00', '9935', 18)")
        ' The cached setting is cleared so the seeded value is read.
        ConfigurationService.ClearConfigurationCache(ConfigurationEnum.ReimbursablePettyCashGLAccountNumber)
        ' The delete is expected to remove one row and write one audit row.
        Assert.Equal(1, PettyCashService.Delete(350402))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM TransactionPettyCash WHERE EntityId = 35040"))
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM Audit WHERE EventEntityID = 35040"))
        ' The same line is put back to test the transaction variant.
        Sql("INSERT INTO TransactionPettyCash (TransactionpettyCashId, EntityId, Transactiondate, GLAccountNumber, TotalAmount) VALUES (350402, 35040, '2026-12-14 11:00', '9935', 18)")
        Dim transaction = DataUtility.BeginTransaction()
        Assert.Equal(1, PettyCashService.Delete(350402, transaction))
        DataUtility.RollbackTransaction(transaction)
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM TransactionPettyCash WHERE EntityId = 35040")) ' undone with the transaction
    End Sub

    ''' <summary>
    ''' A shift-close deposit records a register's sales from within the shift only.
    ''' </summary>
    <Fact>
    Public Sub ShiftCloseDepositTakesItsRegistersSalesOfTheShift()
        ' For register 3, the in-shift sales are 40 and 25. Register 4 has 70 in-shift, and
        ' register 3 has 90 at 15:00, after the shift closes at 14:00.
        Sql("DELETE FROM TransactionCashDeposit WHERE EntityID = 35050; DELETE FROM TransactionSummary WHERE EntityID = 35050; INSERT IGNORE INTO Entity (EntityID) VALUES (35050); " &
            "REPLACE INTO MXShift (MXShiftID, EntityID, ShiftNumber, ShiftOpen, ShiftClose, BusinessDay, ClerkID, ClerkName) VALUES (350501, 35050, 1, '2026-12-14 06:00', '2026-12-14 14:00', '2026-12-14', 350502, 'Ann'); " &
            "INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales, RegisterNumber, FiscalYear) VALUES (35050, '2026-12-14 09:00', 40, 3, '2026'), (35050, '2026-12-14 12:00', 25, 3, '2026'), " &
            "(35050, '2026-12-14 12:00', 70, 4, '2026'), (35050, '2026-12-14 15:00', 90, 3, '2026')")
        ' The register number 3 is one of many positional arguments.
        Dim close = IoC.Resolve(Of Interfaces.ITransactionCashDepositService)().CreateShiftCloseDeposit(350501, 35050, 1, 700, #12/7/2026#, #12/13/2026#, 50, "2026", 3, 350502, "Ann", #12/14/2026 2:00:00 PM#, "350502 Ann", 1)
        ' The result carries a success flag and the new deposit id.
        Assert.True(close.Result)
        ' The register sales are 40 + 25 = 65. Both register 4's sale and the post-shift sale are
        ' left out.
        Assert.Equal("3 65.0000", Sql($"SELECT CONCAT(RegisterNumber, ' ', RegisterSales) FROM TransactionCashDeposit WHERE TransactionCashDepositID = {close.CashDepositId}"))
    End Sub

    ''' <summary>
    ''' The control-info listing for a register and time window groups amounts by financial group
    ''' and leaves out other registers.
    ''' </summary>
    <Fact>
    Public Sub RegistersControlInfoIsListedByFinancialGroupForTheCashup()
        SeedCashierShift(35060)
        ' The seeded 320 row is moved to register 2, and an 80 row is added on register 5.
        Sql("UPDATE TransactionControlInfo SET RegisterNumber = 2 WHERE EntityID = 35060; INSERT INTO TransactionControlInfo (EntityID, TransactionDate, ControlInfoAmount, RegisterNumber, ControlInfoID) VALUES (35060, '2026-12-14 11:00', 80, 5, 350605)")
        ' The window is the seeded shift, 06:00-14:00.
        Dim rows = TransactionControlInfoService.ListAlternateByRegisterNumberForCashup(2, 35060, #12/14/2026 6:00:00 AM#, #12/14/2026 2:00:00 PM#, 2).Tables(0).Select()
        ' Only the register-2 row appears, named by its financial group.
        Assert.Equal({"Cash sales 35060 320.0000"}, rows.Select(Function(r) $"{r("FinancialGroup")} {r("ControlInfoAmount")}"))
    End Sub

    ' Seeded rows of the queued stored-value, data-correction and on-account messages and sales adjustment import: 37000-37999.
    Private Shared Function SendAndProcess(ByVal queueType As MessageQueuing.Queues.MxQueueType, ByVal send As Func(Of Boolean)) As MessageQueuing.Interfaces.ActionResult
        ' The queue is drained first so that the processing step handles the message sent here.
        ' The result of that processing is returned.
        QueueMessageJobTests.Drain(queueType, 1)
        Assert.True(send())
        Return QueueMessageJobTests.Process(queueType, 1)
    End Function

    ''' <summary>
    ''' Card activity sent through the queue is applied to the card's balance, and no unreconciled
    ''' activity is left.
    ''' </summary>
    <Fact>
    Public Sub StoredValueMessageReconcilesTheActivityOntoItsCard()
        ' The card starts with a balance of 10.
        Sql("DELETE FROM StoredValueActivity WHERE CardNumber = '37001'; REPLACE INTO StoredValueCard (CardNumber, Balance) VALUES ('37001', 10)")
        ' The two activity amounts are +25 and -5.
        Dim activity As New StoredValuePollingInformationList From {New StoredValuePollingInformation With {.CardNumber = "37001", .Amount = 25}, New StoredValuePollingInformation With {.CardNumber = "37001", .Amount = -5}}
        Assert.Equal(MessageQueuing.Interfaces.ActionResult.Success, SendAndProcess(MessageQueuing.Queues.MxQueueType.RetailStoreData, Function() New Services.BaseSystem.Queues.StoredValueMessage(activity, 37000, #12/14/2026#, 37001).Send()))
        ' The balance is 10 + 25 - 5 = 30. The LEFT JOIN counts unreconciled activity, which must
        ' be none.
        Assert.Equal("30.0000 0", Sql("SELECT CONCAT(c.Balance, ' ', COUNT(a.StoredValueActivityID)) FROM StoredValueCard c LEFT JOIN StoredValueActivity a ON a.CardNumber = c.CardNumber AND NOT a.Reconciled WHERE c.CardNumber = '37001' GROUP BY c.Balance"))
    End Sub

    ''' <summary>
    ''' A data-correction message, once run, is expected to set net sales to 100, which is gross 110
    ''' less tax 10, in place of the seeded 90.
    ''' </summary>
    <Fact>
    Public Sub DataCorrectionMessagePutsTheNetSalesRight()
        Sql("DELETE FROM TransactionSummary WHERE EntityID = 37002; INSERT INTO TransactionSummary (EntityID, TransactionDate, GrossSales, Tax, NetSales) VALUES (37002, '2026-12-14 12:00', 110, 10, 90)")
        ' The shared queue is drained first.
        QueueMessageJobTests.Drain(MessageQueuing.Queues.MxQueueType.Unknown, 1)
        Assert.True(New Services.BaseSystem.Queues.DataCorrectionMessage(New TransactionDataCorrection With {.EntityID = 37002}, 37002).Send())
        Dim message As Services.BaseSystem.Queues.DataCorrectionMessage
        ' The queue path is suffixed "-1". The binary formatter is set so message bodies can be
        ' read.
        Using queue = MessageQueuing.MessageUtility.OpenQueue($"{MessageQueuing.MessageUtility.QueuePath(MessageQueuing.Queues.MxQueueType.Unknown)}-1")
            queue.Formatter = New Messaging.BinaryMessageFormatter()
            Do ' other jobs' messages on this shared queue come first
                Dim received = QueueMessageJobTests.ReceiveOwn(queue)
                ' Messages with another label yield Nothing, and the loop continues until this
                ' entity's correction arrives.
                message = If(received.Label = "DataCorrection", TryCast(received.Body, Services.BaseSystem.Queues.DataCorrectionMessage), Nothing)
            Loop Until message IsNot Nothing AndAlso message.UnCompressedTransactionDataCorrection.EntityID = 37002
        End Using
        ' The message's action runs directly. The test accepts any result other than Failure.
        Assert.NotEqual(MessageQueuing.Interfaces.ActionResult.Failure, message.PerformAction(Nothing, New TaskController()))
        Assert.Equal(100D, CDec(Sql("SELECT NetSales FROM TransactionSummary WHERE EntityID = 37002")))
    End Sub

    ''' <summary>
    ''' Processing an on-account sale saves the customer and adds the sale to the customer's balance
    ''' with one new balance event.
    ''' </summary>
    <Fact>
    Public Sub OnAccountSaleMessageSavesTheCustomerWithTheSaleOnItsBalance()
        ' The seeded sale 37031 is 100 + 8 tax, and 37032 is 50 + 4. The 54 event for 37032
        ' already exists.
        Sql("DELETE FROM CFACustomerBalanceEvent WHERE EntityID = 37003; DELETE FROM CFACustomer WHERE EntityID = 37003; DELETE FROM CFAOnAccountSale WHERE EntityID = 37003; " &
            "INSERT INTO CFAOnAccountSale (CFAOnAccountSaleID, EntityID, TransactionID, CustomerID, CustomerName, BusinessDate, SaleAmount, SalesTax) VALUES (37031, 37003, '37031', 'C37', 'Acme Catering', '2026-12-14', 100, 8), (37032, 37003, '37032', 'C37', 'Acme Catering', '2026-12-14', 50, 4); " &
            "INSERT INTO CFACustomerBalanceEvent (CFAOnAccountSaleID, EntityID, CustomerID, EventDate, Amount) VALUES (37032, 37003, 'C37', '2026-12-14', 54)")
        ' The polled sale names the entity and POS transaction 37031.
        Dim sale As New QUAREBEX.BusinessObjects.OnAccountSalePolling With {.EntityId = 37003, .TransactionTime = #12/14/2026 12:30:00 PM#, .PosTransactionId = 37031}
        Assert.Equal(MessageQueuing.Interfaces.ActionResult.Success, SendAndProcess(MessageQueuing.Queues.MxQueueType.OnAccountSales, Function() New Services.BaseSystem.Queues.OnAccountSalesMessage(sale).Send()))
        ' The balance is 108 + 54 = 162, and two events exist after one new event was added.
        Assert.Equal("Acme Catering 162.0000 2", Sql("SELECT CONCAT(c.CustomerName, ' ', c.Balance, ' ', (SELECT COUNT(*) FROM CFACustomerBalanceEvent e WHERE e.EntityID = 37003)) FROM CFACustomer c WHERE c.EntityID = 37003"))
    End Sub

    ''' <summary>
    ''' A sales adjustment file is stored one hour after the day opens, and importing the same file
    ''' twice leaves one row.
    ''' </summary>
    <Fact>
    Public Sub SalesAdjustmentFileIsStoredOnceAnHourAfterTheDayOpens()
        ' The day opens at 06:00. The period holds the day.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (37004, 'S37004'); DELETE FROM TransactionSummary WHERE EntityID = 37004; DELETE FROM MXDay WHERE EntityID = 37004; DELETE FROM PeriodDetail WHERE PeriodName = 'W37004'; " &
            "INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay) VALUES (37004, '2026-12-14 06:00', '2026-12-14 23:00', '2026-12-14'); REPLACE INTO AdjustmentReason (AdjustmentReasonID, AdjustmentReason) VALUES (37005, 'Adjustment'); " &
            "INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, PeriodName, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2026', 50, 'W37004', '2026-12-08', '2026-12-14')")
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.AdjustmentReason) ' the reasons that an earlier test cached lack this one
        ServiceCache.RemovePeriodsByDate() ' an earlier test may have cached the day as in no period
        ' A header and one row, separated by line feeds: gross 110, tax 10, discounts 5 and 3
        ' transactions.
        Dim file = "StoreNumber,BusinessDay,GrossSales,Tax,Discounts,TransactionCount" & vbLf & "S37004,2026-12-14,110,10,5,3" & vbLf
        ' The second run of the same file must not add a row.
        RunImportTask(37006, "Import 37006", ImportService.ImportType.SalesAdjustment, file)
        RunImportTask(37006, "Import 37006", ImportService.ImportType.SalesAdjustment, file)
        ' One row is expected at 07:00 (06:00 + 1 hour), with net 100 and 3 customers.
        Assert.Equal("2026-12-14 07:00:00 110.0000 100.0000 3", Sql("SELECT GROUP_CONCAT(CONCAT(TransactionDate, ' ', GrossSales, ' ', NetSales, ' ', CustomerCount)) FROM TransactionSummary WHERE EntityID = 37004"))
    End Sub

    ''' <summary>
    ''' A row whose store number is not known is expected to be refused.
    ''' </summary>
    <Fact>
    Public Sub SalesAdjustmentRowOfAnUnknownStoreIsRefused()
        Dim log = RunImportTask(37006, "Import 37006", ImportService.ImportType.SalesAdjustment, "StoreNumber,BusinessDay,GrossSales,Tax,Discounts,TransactionCount" & vbLf & "S37999X,2026-12-14,110,10,5,3" & vbLf)
        ' The refusal is expected in the returned log text.
        Assert.Contains("The Store Number S37999X is invalid", log)
    End Sub

End Class
