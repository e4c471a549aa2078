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

End Class
