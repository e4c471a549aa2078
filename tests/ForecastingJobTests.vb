Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' Forecasting, budgets and projections, each through the program's own entry; rows seeded here
' (entity ids 20000-20999, other ids 200000-209999). Fiscal periods of 2091 are this class's own.
Public Class ForecastingJobTests

    <Fact>
    Public Sub DailyBudgetsMakeThePeriodsBudgetWhichMovesToAnotherStore()
        ' Fiscal period 1 runs from the first to the 28th of January, so both budget days and the
        ' transfer below fall inside it.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2091'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2091', 1, '2091-01-01', '2091-01-28 23:59:59');
             DELETE FROM TransactionBudgetDetail WHERE EntityID IN (20030, 20031); DELETE FROM TransactionBudget WHERE EntityID IN (20030, 20031)")
        ' Two days of type 0 budget, 100 on the first and 50 on the second, plus a type 1 budget
        ' of 45 on the second.
        For Each budgetDay In {#1/5/2091#, #1/6/2091#}
            TransactionBudgetDetailService.InsertTransactionDetailBudgetRecord(New TransactionBudgetDetail With {.EntityID = 20030, .BudgetDate = budgetDay, .BudgetType = 0, .Budget = If(budgetDay.Day = 5, 100D, 50D)})
        Next
        TransactionBudgetDetailService.InsertTransactionDetailBudgetRecord(New TransactionBudgetDetail With {.EntityID = 20030, .BudgetDate = #1/6/2091#, .BudgetType = 1, .Budget = 45D})
        ' The period's Sales row is 100 + 50 = 150 in period 1: the type 1 budget of 45 is not
        ' part of it.
        Assert.Equal("150.0000 1", Sql("SELECT CONCAT(Budget, ' ', PeriodNo) FROM TransactionBudget WHERE EntityID = 20030 AND FiscalYear = '2091' AND BudgetType = 'Sales'"))
        Dim period As New DateRangeInfo With {.FiscalYear = "2091", .PeriodNumber = 1}
        ' Moves the period's budget from store 20030 to 20031, leaving 20030's row at 0 and
        ' 20031's at 150.
        TransactionBudgetService.TransferBetweenEntitiesByDateRange(20030, 20031, period, period, True)
        Assert.Equal("0.0000 150.0000", Sql("SELECT GROUP_CONCAT(Budget ORDER BY EntityID SEPARATOR ' ') FROM TransactionBudget WHERE EntityID IN (20030, 20031) AND FiscalYear = '2091'"))
        ' Rebuilding 20031's period budget from its day rows across the whole period keeps 150.
        TransactionBudgetService.UpdateFromBudgetDetail(20031, #1/1/2091#, #1/28/2091#)
        Assert.Equal("150.0000", Sql("SELECT Budget FROM TransactionBudget WHERE EntityID = 20031 AND FiscalYear = '2091' AND BudgetType = 'Sales'"))
    End Sub

    <Fact>
    Public Sub StoresFirstBudgetReadOfAYearCreatesItsDaysWhoseChangeMakesThePeriodsBudget()
        ' The year has two seven-day periods, 14 days in all; entity 34100 is seeded with type 3
        ' and owner 34101.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2094'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2094', 1, '2094-01-01', '2094-01-07 23:59:59'), ('2094', 2, '2094-01-08', '2094-01-14 23:59:59');
             DELETE FROM TransactionBudgetDetail WHERE EntityID = 34100; DELETE FROM TransactionBudget WHERE EntityID = 34100; REPLACE INTO Entity (EntityID, EntityTypeID, OwnerEntityID) VALUES (34100, 3, 34101)")
        ' Asking for the first two days of period 2 returns just those two, yet the count below
        ' shows that all 14 days of the year's periods were created.
        Dim days = TransactionBudgetDetailService.GetByStartDateEndDateInsertIfNotExist(34100, "2094", #1/8/2094#, #1/9/2094#)
        Assert.Equal({#1/8/2094#, #1/9/2094#}, days.Select(Function(d) d.BudgetDate))
        Assert.Equal(14, TransactionBudgetDetailService.ExistsForYear(34100, "2094", "Sales").Count)
        days(1).Budget = 70D
        days(1).Comment = "Fair"
        ' Changing the second of those days to 70 with a comment updates one row.
        Assert.Equal(1, TransactionBudgetDetailService.UpdateWithComment(days(1)))
        ' Recomputing over those two days gives period 2 a budget of 70.
        TransactionBudgetService.UpdateFromBudgetDetail(34100, #1/8/2094#, #1/9/2094#)
        Assert.Equal("2 70.0000", Sql("SELECT CONCAT(PeriodNo, ' ', Budget) FROM TransactionBudget WHERE EntityID = 34100 AND FiscalYear = '2094'"))
    End Sub

    <Fact>
    Public Sub AnnualSalesItemBudgetIsSharedByQuantityThenAdjustedAndReadForADay()
        ' Two items of group 340112 have quantities 3 and 1 on the same day; the 50 dated a year
        ' earlier belongs to item 340110.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2094'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2094', 1, '2094-01-01', '2094-01-07 23:59:59'), ('2094', 2, '2094-01-08', '2094-01-14 23:59:59');
             DELETE FROM SalesItemBudget WHERE EntityID = 34110; DELETE FROM SalesItem WHERE SalesItemID IN (340110, 340111);
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description, GroupID) VALUES (340110, 'SI340110', 'Pie', 340112), (340111, 'SI340111', 'Pasty', 340112);
             INSERT INTO SalesItemBudget (EntityID, `Date`, SalesItemID, BudgetAmount, BudgetQuantity) VALUES (34110, '2094-01-03', 340110, 0, 3), (34110, '2094-01-03', 340111, 0, 1), (34110, '2093-01-04', 340110, 50, 0)")
        ' The annual 400 is shared by quantity, 3:1, giving 300 and 100; the next call raises the
        ' current budgets by 10%, to 330 and 110.
        SalesItemBudgetService.UpdateWithAlgorithm(34110, 340112, "2094", "SetAnnualBudget", "Quantity", 0, 400D, #1/1/2094#, #1/14/2094#, False)
        SalesItemBudgetService.UpdateWithAlgorithm(34110, 340112, "2094", "AdjustCurrentBudget", "", 10, 0D, #1/1/2094#, #1/14/2094#, False)
        ' The 'Pi' filter keeps only the Pie item, so one row of 330; with no filter the total is
        ' 330 + 110 = 440, the prior-year amount of 50 not added.
        Assert.Equal({"340110 330"}, SalesItemBudgetService.GetSalesItemBudgetByEntityDateSalesItemGroup(34110, #1/3/2094#, #1/4/2093#, 340112, "Pi").Select(Function(b) $"{b.SalesItemID} {b.BudgetAmount:0}"))
        Assert.Equal(440D, SalesItemBudgetService.GetTotalSalesItemBudgetByEntityDateSalesItemGroup(34110, #1/3/2094#, #1/4/2093#, 340112, "").BudgetAmount)
    End Sub

    <Fact>
    Public Sub WeeksBudgetIsSetAnotherWeekTakesLastYearsSalesAndBothAreReadByWeek()
        ' Both fiscal years have two seven-day periods, the earlier year's starting one calendar
        ' day later.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear IN ('2093', '2094'); INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES
             ('2094', 1, '2094-01-01', '2094-01-07 23:59:59'), ('2094', 2, '2094-01-08', '2094-01-14 23:59:59'), ('2093', 1, '2093-01-02', '2093-01-08 23:59:59'), ('2093', 2, '2093-01-09', '2093-01-15 23:59:59');
             DELETE FROM TransactionBudgetDetail WHERE EntityID = 34220")
        ' Creates the day rows of entity 34220 for each year; every day of the earlier year then
        ' gets an actual of 10.
        TransactionBudgetDetailService.Insert(34220, 3, 34221, "2093", "Sales")
        TransactionBudgetDetailService.Insert(34220, 3, 34221, "2094", "Sales")
        Sql("UPDATE TransactionBudgetDetail SET Actual = 10 WHERE EntityID = 34220 AND FiscalYear = 2093")
        ' Week 1's 700 is set over its seven days, 100 each; the next call sets period 2 to last
        ' year's sales plus 50%, 10 × 1.5 = 15 a day, again seven rows.
        Assert.Equal(7, TransactionBudgetDetailService.UpdateForWeekWithAlgorithm(34220, 1, "2094", "SetWeeklyBudget", "", 700D))
        Assert.Equal(7, TransactionBudgetDetailService.UpdateWithAlgorithm(34220, "2094", "2093", "LastYearSalesAdjustedPercentage", "", 50D, 0D, 2, 2, False))
        ' Weekly sums: week 1 keeps 700 against last year's 7 × 10 = 70, week 2 is 7 × 15 = 105
        ' against 70.
        Assert.Equal({"1 700 70", "2 105 70"}, TransactionBudgetDetailService.GetWeeklyInfo(34220, "2094", "2093").Select(Function(w) $"{w.PeriodNo} {w.Budget:0} {w.Sales_Prev1:0}"))
        ' The day read falls in week 2, so it shows budget 15 and last year's sales 10.
        Dim day = TransactionBudgetService.TransactionBudgetDetailByDate(34220, #1/9/2094#)
        Assert.Equal("15 10", $"{day.Budget:0} {day.Sales_Prev1:0}")
    End Sub

    <Fact>
    Public Sub DayBudgetIsSavedThenReplacedThroughTheService()
        Sql("DELETE FROM TransactionBudgetDetail WHERE EntityID = 20032")
        Dim service = IoC.Resolve(Of ITransactionBudgetDetailService)()
        ' The same store and day are saved twice; the second save replaces the first, so 90 is
        ' read back with its comment and period 1, and a day never saved gives Nothing.
        For Each budget In {80D, 90D}
            service.InsertUpdateDetailBudgetRecord(New TransactionBudgetDetail With {.EntityID = 20032, .FiscalYear = 2091, .PeriodNo = 1, .BudgetDate = #1/7/2091#, .BudgetType = 1, .Budget = budget, .Comment = "Fair"})
        Next
        Dim budgetDay = service.GetByEntityIdAndBudgetDate(20032, #1/7/2091#)
        Assert.Equal("90 Fair 1", $"{budgetDay.Budget:0} {budgetDay.Comment} {budgetDay.PeriodNo}")
        Assert.Null(service.GetByEntityIdAndBudgetDate(20032, #1/8/2091#))
    End Sub

    <Fact>
    Public Sub RuleIsAddedAndGivenToStoresWhichTheServiceThenFinds()
        Sql("DELETE FROM ForecastingRuleEntity WHERE EntityID IN (20040, 20041); DELETE FROM ForecastingRule WHERE Name LIKE 'Rule 2002%'")
        ' Insert reports one row; the name check is true against an empty second name and false
        ' when the second name is the same rule name.
        Assert.Equal(1, Projections.ForecastingRuleService.InsertRule(New Global.Brinofen.BusinessObjects.Projections.ForecastingRule With {.Name = "Rule 200200", .Interval = "30", .Weeks = "4"}))
        Dim rule = Projections.ForecastingRuleService.GetRuleByName("Rule 200200")
        Assert.True(Projections.ForecastingRuleService.CheckRuleNameExists("Rule 200200", ""))
        Assert.False(Projections.ForecastingRuleService.CheckRuleNameExists("Rule 200200", "Rule 200200"))
        ' Assigns the new rule to both stores, after which the service finds it for store 20041
        ' with its 30-minute interval.
        Projections.ForecastingRuleService.InsertUpdateRuleEntity(New Global.Brinofen.BusinessObjects.Projections.ForecastingRuleEntity With {
            .EntityIDs = New List(Of Long) From {20040, 20041}, .ForecastingRuleID = rule.ForecastingRuleID, .UpdateForecastingRuleID = True})
        Dim found = IoC.Resolve(Of IForecastingRuleService)().GetRuleByEntityId(20041)
        Assert.Equal("Rule 200200 30", $"{found.Name} {found.Interval}")
    End Sub

    <Fact>
    Public Sub StoreWithoutARuleHasNone()
        ' No rule is ever given to 20999 here, so the lookup returns Nothing.
        Assert.Null(IoC.Resolve(Of IForecastingRuleService)().GetRuleByEntityId(20999))
    End Sub

    <Fact>
    Public Sub StoresProjectionsAreSummedPerDayOfTheRange()
        ' Per day over the two-day range: 40 + 60 = 100 and 25; the row two days after the range
        ' is left out, and the rows carrying SalesItemID 200051 are in neither sum.
        Sql("DELETE FROM ForecastingCache WHERE EntityID = 20050; INSERT INTO ForecastingCache (EntityID, IntervalStart, ItemID, ForecastAmount, AdjustedForecastAmount) VALUES
             (20050, '2091-01-05 10:00', 0, 40, 40), (20050, '2091-01-05 10:15', 0, 60, 60), (20050, '2091-01-06 11:00', 0, 25, 25), (20050, '2091-01-08 11:00', 0, 99, 99);
             INSERT INTO ForecastingCache (EntityID, IntervalStart, SalesItemID, ItemID, ForecastAmount, AdjustedForecastAmount) VALUES (20050, '2091-01-05 10:00', 200051, 0, 18, 18), (20050, '2091-01-06 11:00', 200051, 0, 18, 18)")
        Dim days = IoC.Resolve(Of IForecastingService)().GetProjectionsPerDayForDateRange(20050, #1/5/2091#, #1/6/2091#, -1, -1)
        Assert.Equal({100D, 25D}, days.Select(Function(d) d.AdjustedForecastAmount))
    End Sub

    <Fact>
    Public Sub WeeklyBudgetIsSharedAmongTheGroupsItemsInProportionWithTheirQuantities()
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2092'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2092', 1, '2092-01-01', '2092-01-28 23:59:59');
             DELETE FROM SalesItemBudget WHERE EntityID = 20060; DELETE FROM SalesItem WHERE SalesItemID IN (200300, 200301, 200302);
             INSERT INTO SalesItem (SalesItemID, ItemCode, GroupID) VALUES (200300, 'SI200300', 200310), (200301, 'SI200301', 200310), (200302, 'SI200302', 200311)")
        ' Giving only the group id creates budget rows for both of its items, 200300 and 200301,
        ' since the result lists both; 200302 of group 200311 gets its own row.
        SalesItemBudgetService.InsertSalesItemBudget(New SalesItemBudget With {.EntityID = 20060, .Date = #1/5/2092#, .SalesItemGroupID = 200310})
        SalesItemBudgetService.InsertSalesItemBudget(New SalesItemBudget With {.EntityID = 20060, .Date = #1/5/2092#, .SalesItemID = 200302})
        ' Quantities 3 for 200300 and 1 for the rest, so the group's 400 splits 300 and 100 while
        ' 200302, outside the group, stays 0.
        Sql("UPDATE SalesItemBudget SET BudgetQuantity = IF(SalesItemID = 200300, 3, 1) WHERE EntityID = 20060")
        SalesItemBudgetService.UpdateWithAlgorithmSetWeeklyBudget(20060, 200310, "Quantity", 400D, #1/1/2092#, #1/10/2092#, False)
        Assert.Equal("200300:300.0000 200301:100.0000 200302:0.0000", Sql("SELECT GROUP_CONCAT(CONCAT(SalesItemID, ':', BudgetAmount) ORDER BY SalesItemID SEPARATOR ' ') FROM SalesItemBudget WHERE EntityID = 20060"))
    End Sub

End Class
