Imports Brinofen.BusinessObjects

' Cube-backed reports, each through the program's own entry; the cube's
' measures are computed from the rows seeded here (entity ids 28000-28999, other ids 280000-289999).
Public Class ReportCubeJobTests

    ''' <summary>
    ''' The customisation value that makes the like-store reports drop stores. Tests insert one row
    ''' for it with EntityID 0 and value 1, then delete it in Finally so that other tests run with
    ''' it off.
    ''' </summary>
    Private Const LikeStores As Integer = MxCustomisation.CustomisationFunction.LikeStores

    Private Sub SeedPeriodSales()
        ' Store 28001 gets two period-3 rows (net 100 + 50, gross 110 + 55, customers 10 + 4), a
        ' last-year period-3 row of 120 and a period-4 row of 999 that must stay out. Store 28002
        ' has one period-3 row of 80 and no last-year row. Any like-store row is deleted so that
        ' each test starts with it off.
        Sql($"DELETE FROM TransactionSummary WHERE EntityID IN (28001, 28002); DELETE FROM Customisation WHERE CustomisationFunction = {LikeStores};
             DELETE FROM Entity WHERE EntityID IN (28001, 28002); INSERT INTO Entity (EntityID, Entity) VALUES (28001, 'Store 28001'), (28002, 'Store 28002');
             INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate, NetSales, GrossSales, CustomerCount, FiscalYear, PeriodNo) VALUES
               (280001, 28001, '2081-03-05', 100, 110, 10, '2081', 3), (280002, 28001, '2081-03-06', 50, 55, 4, '2081', 3), (280003, 28001, '2080-03-05', 120, 132, 9, '2080', 3),
               (280004, 28001, '2081-04-05', 999, 999, 99, '2081', 4), (280005, 28002, '2081-03-05', 80, 88, 8, '2081', 3)")
    End Sub

    <Fact>
    Public Sub StoreReportsOfAPeriodSumItsSalesBankingAndStockVarianceAndLikeStoresNeedLastYearsSales()
        SeedPeriodSales()
        ' Banking has expected 100 and 50 against actual 95 and 50 in one week, and 70 against 75
        ' a week later. Item class 280001 gets two variance rows.
        Sql("DELETE FROM Banking WHERE EntityID = 28001; DELETE FROM TransactionVariance WHERE TransactionVarianceStatusID = 280001;
             DELETE FROM TransactionVarianceStatus WHERE TransactionVarianceStatusId = 280001; DELETE FROM ItemClass WHERE ItemClassID = 280001;
             INSERT INTO Banking (BankingID, EntityID, TransactionDate, FiscalYear, PeriodNo, ExpectedDepositTotal, ActualDepositTotal) VALUES
               (280001, 28001, '2081-03-05', 2081, 3, 100, 95), (280002, 28001, '2081-03-06', 2081, 3, 50, 50), (280003, 28001, '2081-03-13', 2081, 3, 70, 75);
             INSERT INTO ItemClass (ItemClassID, ItemClass) VALUES (280001, 'Chicken 280001');
             INSERT INTO TransactionVarianceStatus (TransactionVarianceStatusId, EntityID, FiscalYear, PeriodNo, ItemClassID) VALUES (280001, 28001, '2081', 3, 280001);
             INSERT INTO TransactionVariance (TransactionVarianceStatusID, TransactionVarianceDetailID, Quantity, Sales) VALUES (280001, 280001, 12, 10), (280001, 280002, 5, 5)")
        Dim sales = Brinofen.Services.Sales.GarleViaReportService.GetSales("2081", 3, 28001).Tables(0).Rows.Cast(Of DataRow).Single()
        ' 100 + 50 = 150 net, 110 + 55 = 165 gross, 10 + 4 = 14 customers and last year's 120;
        ' period 4's 999 is left out.
        Assert.Equal("Store 28001 150 165 14 120", $"{sales("Entity")} {sales("NetSales"):0} {sales("GrossSales"):0} {sales("Customers"):0} {sales("LastYearNetSales"):0}")
        Assert.Equal(80D, CDec(Brinofen.Services.Sales.GarleViaReportService.GetSales("2081", 3, 28002).Tables(0).Rows(0)("NetSales")))
        ' With like stores on, 28001 keeps its line because it has last year's sales. Store 28002,
        ' which has none, returns no rows at all.
        Sql($"INSERT INTO Customisation (CustomisationFunction, EntityID, CustomisationValue) VALUES ({LikeStores}, 0, 1)")
        Try
            Assert.Single(Brinofen.Services.Sales.GarleViaReportService.GetSales("2081", 3, 28001).Tables(0).Rows)
            Assert.Empty(Brinofen.Services.Sales.GarleViaReportService.GetSales("2081", 3, 28002).Tables(0).Rows)
        Finally
            Sql($"DELETE FROM Customisation WHERE CustomisationFunction = {LikeStores}")
        End Try
        Dim weeks = Brinofen.Services.Sales.GarleViaReportService.GetWeeklyBankingMonitor("2081", 3, 28001).Tables(0).Rows.Cast(Of DataRow)
        ' Deposits are summed per week, and variance is actual minus expected: 95 + 50 − (100 +
        ' 50) = −5 in the first week and 75 − 70 = 5 in the second.
        Assert.Equal({"150 145 -5", "70 75 5"}, weeks.Select(Function(r) $"{CDec(r("ExpectedDeposit")):0} {CDec(r("ActualDeposit")):0} {CDec(r("Variance")):0}"))
        Dim variance = Brinofen.Services.Sales.GarleViaReportService.GetStockVariance("2081", 3, 28001).Tables(0).Rows.Cast(Of DataRow).Single()
        ' Actual usage is the summed Quantity, 12 + 5 = 17, ideal usage the summed Sales, 10 + 5 =
        ' 15, and the variance is 17 − 15 = 2.
        Assert.Equal("Chicken 280001 17 15 2", $"{variance("ItemClass")} {variance("ActualUsage")} {variance("IdealUsage")} {variance("Variance")}")
    End Sub

    <Fact>
    Public Sub HeadOfficeReportsAcrossStoresGiveALinePerStoreOrDiscountType()
        SeedPeriodSales()
        ' Adds, for both stores, sales-item sales and costs, waste for 28001 only, discounts
        ' linked through summary rows and service times.
        Sql("DELETE FROM TransactionSalesItemCost WHERE TransactionSalesItemID IN (280001, 280002); DELETE FROM TransactionSalesItem WHERE EntityID IN (28001, 28002);
             DELETE FROM TransactionDiscount WHERE TransactionDiscountID IN (280001, 280002, 280003); DELETE FROM TransactionWaste WHERE EntityID IN (28001, 28002); DELETE FROM TransactionServiceTime WHERE EntityID IN (28001, 28002);
             INSERT INTO TransactionSalesItem (TransactionSalesItemID, EntityID, SalesItemID, FiscalYear, PeriodNo, Quantity, Sales_Excl_GST) VALUES (280001, 28001, 280001, '2081', 3, 2, 120), (280002, 28002, 280001, '2081', 3, 1, 40);
             INSERT INTO TransactionSalesItemCost (TransactionSalesItemID, SalesCost) VALUES (280001, 20), (280002, 10); INSERT INTO TransactionWaste (EntityID, FiscalYear, PeriodNo, WasteCost) VALUES (28001, '2081', 3, 4);
             INSERT INTO TransactionDiscount (TransactionDiscountID, TransactionSummaryID, DiscountTypeID, Amount, Quantity) VALUES (280001, 280001, 1, 7, 1), (280002, 280002, 2, 2.5, 1), (280003, 280005, 1, 3, 1);
             INSERT INTO TransactionServiceTime (TransactionSummaryID, EntityID, ServiceTime, ServiceEvent, Value) VALUES
               (280001, 28001, '2081-03-05 12:00', 'Order', 30), (280001, 28001, '2081-03-05 12:30', 'Order', 50), (280002, 28001, '2081-03-06 12:00', 'Pay', 20), (280005, 28002, '2081-03-05 12:00', 'Order', 60)")
        ' A store without last-year sales still gets a line, with 0 in that column.
        Assert.Equal({"28001 Store 28001 150 120", "28002 Store 28002 80 0"}, Brinofen.Services.Sales.GarleViaReportService2.GetSales("2081", "3", "28001,28002").Select(Function(l) $"{l.EntityID} {l.Entity} {l.NetSales:0} {l.LastYearNetSales:0}"))
        ' Transactions counts summary rows: two for 28001 in period 3 and one for 28002.
        Assert.Equal({"28001 2 150", "28002 1 80"}, CashManagement.GarleViaReportService.GetStatistics("2081", "3", "28001,28002").Select(Function(l) $"{l.EntityID} {l.Transactions} {l.NetSales:0}"))
        Sql($"INSERT INTO Customisation (CustomisationFunction, EntityID, CustomisationValue) VALUES ({LikeStores}, 0, 1)")
        Try
            Assert.Single(Brinofen.Services.Sales.GarleViaReportService2.GetSales("2081", "3", "28001,28002"))
        Finally
            Sql($"DELETE FROM Customisation WHERE CustomisationFunction = {LikeStores}")
        End Try
        Dim stores = "28001,28002"
        ' Achieved margin is sales minus cost minus waste: 120 − 20 − 4 = 96 for 28001 and 40 − 10
        ' = 30 for 28002.
        Assert.Equal({"28001 Store 28001 96", "28002 Store 28002 30"}, Brinofen.Services.Sales.GarleViaReportService2.GetAchievedMargin("2081", "3", stores).Select(Function(l) $"{l.EntityID} {l.Entity} {l.AchievedMargin:0}"))
        ' There is one line per store and discount type, and each discount reaches its store
        ' through its summary row: 280001 and 280002 belong to 28001, and 280005 to 28002.
        Assert.Equal({"28001 1 7.00", "28001 2 2.50", "28002 1 3.00"}, Brinofen.Services.Sales.GarleViaReportService2.GetDiscounts("2081", "3", stores).Select(Function(l) $"{l.EntityID} {l.DiscountTypeID} {l.Amount:0.00}"))
        ' 120 − 20 = 100 for 28001, before the waste of 4 that the achieved margin also takes off.
        Assert.Equal(100D, Brinofen.Services.Sales.GarleViaReportService2.GetAvailableMargin("2081", "3", stores).First().Margin)
        ' Two stores with net sales of 150 and 80 give (150 + 80) / 2 = 115.
        Assert.Equal("2081 2 115", Brinofen.Services.Sales.GarleViaReportService2.GetPSATracking("2081", "3", stores).Select(Function(l) $"{l.FiscalYear} {l.Stores} {l.PSA:0}").First())
        ' The last line is 28002's 40 − 10.
        Assert.Equal(30D, Brinofen.Services.Sales.GarleViaReportService2.GetProductGPByStore("2081", "3", stores).Last().GrossProfit)
        ' The last line is 28002's 80 net over 8 customers.
        Assert.Equal(10D, Brinofen.Services.Sales.GarleViaReportService2.GetSellingSkills("2081", "3", stores).Last().SalesPerCustomer)
        ' Store 28001's two Order times average (30 + 50) / 2 = 40.
        Assert.Equal("28001 Order 2 40", Brinofen.Services.Sales.GarleViaReportService2.GetSpeedOfService("2081", "3", stores).Select(Function(l) $"{l.EntityID} {l.ServiceEvent} {l.Services} {l.AverageTime:0}").First())
        ' Order time of 30 + 50 = 80 out of the store's total of 100, the Pay time of 20 included,
        ' is 80 percent.
        Assert.Equal(80D, Brinofen.Services.Sales.GarleViaReportService2.GetSpeedOfServicePerc("2081", "3", stores).First().PercentOfTime)
        Assert.Equal(2, Brinofen.Services.Sales.GarleViaReportService2.GetDiscounts("2081", "3", "28001").Count)
    End Sub

    <Fact>
    Public Sub HeadOfficeCashAndStockVarianceGiveALinePerStoreOrItemClassAndWeek()
        ' Period 3 runs from the begin to the end date of PeriodDetail row 280001. The cash rows
        ' fall both inside and outside it, one of them late on the period's last day.
        Sql("DELETE FROM CashOverUnder WHERE EntityID IN (28003, 28004); DELETE FROM PeriodDetail WHERE PeriodDetailID = 280001; DELETE FROM Banking WHERE EntityID = 28003;
             DELETE FROM TransactionVariance WHERE TransactionVarianceStatusID IN (280002, 280003); DELETE FROM TransactionVarianceStatus WHERE TransactionVarianceStatusId IN (280002, 280003);
             INSERT INTO PeriodDetail (PeriodDetailID, sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES (280001, '2081', 3, '2081-03-01', '2081-03-28');
             INSERT INTO CashOverUnder (EntityID, TransactionDate, Amount) VALUES (28003, '2081-03-02', -5), (28003, '2081-03-28 22:00', 2), (28004, '2081-03-10', 1), (28004, '2081-04-10', 9);
             INSERT INTO Banking (BankingID, EntityID, TransactionDate, FiscalYear, PeriodNo, ExpectedDepositTotal, ActualDepositTotal) VALUES (280004, 28003, '2081-03-05', 2081, 3, 100, 95), (280005, 28003, '2081-03-13', 2081, 3, 70, 75);
             INSERT INTO TransactionVarianceStatus (TransactionVarianceStatusId, EntityID, FiscalYear, PeriodNo, ItemClassID) VALUES (280002, 28003, '2081', 3, 280002), (280003, 28004, '2081', 3, 280002);
             INSERT INTO TransactionVariance (TransactionVarianceStatusID, TransactionVarianceDetailID, Quantity, Sales) VALUES (280002, 280003, 4, 3), (280003, 280004, 2, 2)")
        ' 28003's −5 and 2 sum to −3. The 2 is timed 22:00 on the end date, so that whole day
        ' counts. For 28004 the 9 lies after the period and is left out, which leaves 1.
        Assert.Equal({"28003 -3", "28004 1"}, CashManagement.GarleViaReportService.GetCashVariance("2081", "3", "28003,28004").Select(Function(l) $"{l.EntityID} {l.CashVariance:0}"))
        Dim cash = Brinofen.Services.Sales.GarleViaReportService.GetCashVariance("2081", 3, 28004).Tables(0).Rows(0)
        ' The single positive amount of 28004 gives over 1, under 0 and a variance of 1.
        Assert.Equal("1 0 1", $"{cash("CashOver"):0} {cash("CashUnder"):0} {cash("CashVariance"):0}")
        ' Actual minus expected per week: 95 − 100 = −5 and 75 − 70 = 5.
        Assert.Equal({"-5", "5"}, CashManagement.GarleViaReportService.GetWeeklyBankingMonitor("2081", "3", "28003").Select(Function(l) $"{l.Variance:0}"))
        ' Usage minus ideal for each store: 4 − 3 = 1 and 2 − 2 = 0.
        Assert.Equal({"28003 4 3 1", "28004 2 2 0"}, Inventory.GarleViaReportService.GetStockVariance("2081", "3", "28003,28004").Select(Function(l) $"{l.EntityID} {l.ActualUsage} {l.IdealUsage} {l.Variance}"))
        ' "All" takes in every store that has figures, so only a lower bound can be asserted.
        Assert.True(Inventory.GarleViaReportService.GetStockVariance("2081", "3", "All").Count >= 2)
    End Sub

    <Fact>
    Public Sub HeadOfficeReportForAStoreWithoutFiguresIsOneBlankLine()
        ' Store 28999 has no rows, yet each of these reports returns one blank line. In contrast,
        ' GetSales with like stores on returns none.
        Assert.Single(Inventory.GarleViaReportService.GetStockVariance("2081", "3", "28999"))
        Assert.Single(CashManagement.GarleViaReportService.GetCashVariance("2081", "3", "28999"))
    End Sub

    <Fact>
    Public Sub DashboardsListTheStoresOfTheDayAndTheWeekEndingOfThePeriod()
        Sql("DELETE FROM TransactionSummary WHERE EntityID IN (28010, 28011); DELETE FROM Entity WHERE EntityID IN (28010, 28011); DELETE FROM PeriodDetail WHERE PeriodDetailID = 280002;
             INSERT INTO Entity (EntityID, Entity) VALUES (28010, 'Store 28010'), (28011, 'Store 28011');
             INSERT INTO PeriodDetail (PeriodDetailID, sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES (280002, '2081', 5, '2081-02-01', '2081-02-07');
             INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales, CustomerCount, FiscalYear, PeriodNo) VALUES
               (28010, '2081-02-03', 100, 10, '2081', 5), (28010, '2081-02-05', 50, 5, '2081', 5), (28011, '2081-02-04', 70, 7, '2081', 5)")
        ' The daily dashboard reports the day before the store's local date, so the row is written
        ' for that day on whatever date the test runs.
        Dim reportDate = EntityService.GetLocalEntityTime(28010).Date.AddDays(-1)
        Sql($"INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales, CustomerCount) VALUES (28010, '{reportDate:yyyy-MM-dd}', 40, 4)")
        ' The stores are passed as 28011,28010 but come back with 28010 first. Store 28011, with
        ' no sales that day, still gets a line with 0.
        Dim stores = SalesReportDataService.GetDailyDashboardByStoreReportData("28011,28010")
        Assert.Equal({$"Store 28010 {reportDate:d} 40", $"Store 28011 {reportDate:d} 0"}, stores.Select(Function(s) $"{s.StoreName} {s.ReportDate:d} {s.NetSales:0}"))
        ' The week ending is the period end from PeriodDetail, and the net is the two period-5
        ' rows, 100 + 50. The report-day row carries no fiscal period and does not count.
        Dim week = SalesReportDataService.GetWeeklyDashboardSalesSummaryRalvefen(28010, "2081", 5).Single()
        Assert.Equal("Store 28010 2081-02-07 150", $"{week.StoreName} {week.WeekEndingDate:yyyy-MM-dd} {week.NetSales:0}")
        ' Period 4 has no rows for 28011, and the result is an empty list rather than a blank
        ' line.
        Assert.Empty(SalesReportDataService.GetWeeklyDashboardSalesSummaryRalvefen(28011, "2081", 4))
        Assert.Equal({"Store 28010 150", "Store 28011 70"}, SalesReportDataService.GetWeeklyDashboardDMReportData("28010,28011", "2081", "5").Select(Function(d) $"{d.Entity} {d.NetSales:0}"))
        Assert.Equal(150D, SalesReportDataService.GetWeeklySalesDrilldown_5WeekTrendVsLastYear(28010, "2081", 5, 0).Last().Sales)
        ' The promotion is tied to the report day's summary row by selecting that row's
        ' TransactionSummaryID, because the row was inserted without an explicit id.
        Sql($"DELETE FROM TransactionSalesItem WHERE EntityID = 28010; DELETE FROM TransactionPromo WHERE TransactionPromoID = 280090;
             INSERT INTO TransactionSalesItem (EntityID, SalesItemID, BusinessDay, Quantity, Sales_Excl_GST) VALUES (28010, 280091, '{reportDate:yyyy-MM-dd}', 2, 8);
             INSERT INTO TransactionPromo (TransactionPromoID, TransactionSummaryID, PromoTypeID, Amount, Quantity) SELECT 280090, TransactionSummaryID, 28, 1.5, 1 FROM TransactionSummary WHERE EntityID = 28010 AND TransactionDate = '{reportDate:yyyy-MM-dd}'")
        Assert.Equal("280091 2 8", SalesReportDataService.GetDailyDashboard_ProductPerformance_Ralvefen(28010).Select(Function(p) $"{p.SalesItemID} {p.Quantity} {p.NetSales:0}").Single())
        Assert.Equal("28 1 1.50", SalesReportDataService.GetDailyDashboardPromotionPerformance(28010).Select(Function(p) $"{p.PromoTypeID} {p.Promotions} {p.Amount:0.00}").Single())
    End Sub

    <Fact>
    Public Sub SpeedOfServiceIsListedByDayForAStoreAndByHourForAnArea()
        ' The store belongs to an area, which belongs to a territory, all with the same country
        ' code; the area reports select by the country code and the two names.
        Sql("DELETE FROM TransactionServiceTime WHERE EntityID = 28012; DELETE FROM TransactionSummary WHERE EntityID = 28012; DELETE FROM Entity WHERE EntityID IN (28012, 28013, 28014); DELETE FROM PeriodDetail WHERE PeriodDetailID = 280010;
             INSERT INTO Entity (EntityID, Entity, OwnerEntityID, CountryCode) VALUES (28012, 'Store 28012', 28014, 'NZ'), (28014, 'Area 28014', 28013, 'NZ'), (28013, 'Territory 28013', NULL, 'NZ');
             INSERT INTO PeriodDetail (PeriodDetailID, sFiscalyear, PeriodNo, MonthPeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES (280010, '2081', 6, 2, '2081-02-08', '2081-02-14');
             INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate, FiscalYear, PeriodNo, RegisterNumber) VALUES (280010, 28012, '2081-02-10', '2081', 6, 3), (280011, 28012, '2081-02-11', '2081', 6, 3);
             INSERT INTO TransactionServiceTime (TransactionSummaryID, EntityID, ServiceTime, ServiceEvent, Value) VALUES
               (280010, 28012, '2081-02-10 12:05', 'Order', 30), (280010, 28012, '2081-02-10 12:40', 'Order', 50), (280010, 28012, '2081-02-10 13:10', 'Pay', 20), (280011, 28012, '2081-02-11 09:00', 'Order', 40)")
        ' Per day and event: two orders averaging (30 + 50) / 2 = 40 and one payment on the first
        ' day, and one order of 40 on the second.
        Assert.Equal({"2081-02-10 Order 2 40", "2081-02-10 Pay 1 20", "2081-02-11 Order 1 40"},
                     SalesReportDataService.GetSOSByStoreByDay(28012, "2081", "6").Select(Function(s) $"{s.TradingDate:yyyy-MM-dd} {s.ServiceEvent} {s.Services} {s.AverageTime:0}"))
        ' The hour comes from the service time: the orders at 12:05 and 12:40 make hour 12 and the
        ' payment at 13:10 makes hour 13. The next day's order is outside the date asked for.
        Assert.Equal({"12 Order 2 40", "13 Pay 1 20"}, SalesReportDataService.GetSOSByAreaByHour("NZ", "Territory 28013", "Area 28014", #2/10/2081#).Select(Function(s) $"{s.TradingHour} {s.ServiceEvent} {s.Services} {s.AverageTime:0}"))
        Assert.Equal("13 Pay 20", SalesReportDataService.GetSOSByStoreByHour(28012, #2/10/2081#).Select(Function(s) $"{s.TradingHour} {s.ServiceEvent} {s.AverageTime:0}").Last())
        ' The "2" agrees with the period row's MonthPeriodNo, and fiscal week 6 takes in all three
        ' orders: (30 + 50 + 40) / 3 = 40.
        Assert.Equal("6 Order 3 40", SalesReportDataService.GetSOSByStoreByWeek(28012, "2081", "2").Select(Function(s) $"{s.FiscalWeek} {s.ServiceEvent} {s.Services} {s.AverageTime:0}").First())
        Assert.Equal("Store 28012 2081-02-11 Order 1", SalesReportDataService.GetSOSByAreaByDay("NZ", "Territory 28013", "Area 28014", "2081", "6").Select(Function(s) $"{s.Entity} {s.TradingDate:yyyy-MM-dd} {s.ServiceEvent} {s.Services}").Last())
        Assert.Equal("28012 6 Pay 20", SalesReportDataService.GetSOSByAreaByWeek("NZ", "Territory 28013", "Area 28014", "2081", "2").Select(Function(s) $"{s.EntityID} {s.FiscalWeek} {s.ServiceEvent} {s.AverageTime:0}").Last())
        ' The 12:00 to 12:59 window keeps the two orders on register 3 and leaves out the 13:10
        ' payment.
        Assert.Equal("Store 28012 3 Order 2 40", SalesReportDataService.GetSOSByAreaByTimeAndRegister("NZ", "Territory 28013", "Area 28014", #2/10/2081#, "12:00", "12:59").Select(Function(s) $"{s.Entity} {s.RegisterNumber} {s.ServiceEvent} {s.Services} {s.AverageTime:0}").Single())
        ' A date without service times still gives one line.
        Assert.Single(SalesReportDataService.GetSOSByAreaByHour("NZ", "Territory 28013", "Area 28014", #2/12/2081#))
    End Sub

    <Fact>
    Public Sub DetailedDiscountsOfAPeriodAndAStoresProductMixAreListed()
        ' Discount 280010 is in period 7 and 280011 in period 8, so only the first is listed for
        ' period 7.
        Sql("DELETE FROM TransactionDiscount WHERE TransactionDiscountID IN (280010, 280011); DELETE FROM TransactionSummary WHERE EntityID = 28015; DELETE FROM TransactionSalesItem WHERE EntityID = 28015;
             INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate, FiscalYear, PeriodNo) VALUES (280012, 28015, '2082-07-01', '2082', 7), (280013, 28015, '2082-08-01', '2082', 8);
             INSERT INTO TransactionDiscount (TransactionDiscountID, TransactionSummaryID, DiscountTypeID, Amount, Quantity, AuthoriserName, Comment) VALUES
               (280010, 280012, 1, 5, 1, 'Manager 280010', 'Staff meal'), (280011, 280013, 1, 9, 1, 'Manager 280011', 'Later period');
             INSERT INTO TransactionSalesItem (EntityID, SalesItemID, BusinessDay, Quantity, Sales_Excl_GST, Sales_Incl_GST) VALUES
               (28015, 280001, '2082-07-01', 3, 30, 33), (28015, 280002, '2082-07-02', 1, 10, 11), (28015, 280001, '2082-07-03', 1, 10, 11), (28015, 280003, '2082-07-09', 5, 50, 55)")
        Dim discount = SalesReportDataService.GetDetailedDiscounts("2082", "7").Rows.Cast(Of DataRow).Single()
        Assert.Equal("28015 Manager 280010 Staff meal 5", $"{discount("EntityID")} {discount("AuthoriserName")} {discount("Comment")} {discount("Amount"):0}")
        ' Over the first three days, item 280001 sums to 3 + 1 = 4 units and 30 + 10 = 40; item
        ' 280003's sale falls outside the range.
        Assert.Equal({"280001 4 40", "280002 1 10"}, SalesReportDataService.ProductMixByEntityByDate(28015, #7/1/2082#, #7/3/2082#).Select(Function(m) $"{m.SalesItemID} {m.Quantity} {m.NetSales:0}"))
        ' A single sales item in the Summer season, linked to inventory item 280041. Winter has no
        ' items, so one season line comes back.
        Sql("DELETE FROM SalesItem WHERE SalesItemID = 280040; DELETE FROM Season WHERE SeasonID IN (28041, 28042); DELETE FROM Brand WHERE BrandID = 28040;
             DELETE FROM InventoryTransaction WHERE EntityID = 28015; DELETE FROM PeriodDetail WHERE PeriodDetailID = 280040;
             INSERT INTO Brand (BrandID, Brand) VALUES (28040, 'Brand 28040'); INSERT INTO Season (SeasonID, BrandID, Name) VALUES (28041, 28040, 'Summer'), (28042, 28040, 'Winter');
             INSERT INTO SalesItem (SalesItemID, ItemCode, SeasonID, InventoryLinkID, Colour) VALUES (280040, 'SI280040', 28041, 280041, 'Red 280040');
             INSERT INTO PeriodDetail (PeriodDetailID, sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES (280040, '2082', 7, '2082-07-01', '2082-07-07');
             INSERT INTO TransactionSalesItem (EntityID, SalesItemID, FiscalYear, PeriodNo, Quantity) VALUES (28015, 280040, '2082', 6, 3), (28015, 280040, '2082', 7, 1);
             INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity) VALUES (28015, 280041, '2082-06-01', 'Purchase', 10), (28015, 280041, '2082-07-02', 'Sale', -4)")
        Dim season = SalesReportDataService.GetWeeklySellThroughBySeasonReportData("28015", "2082", "7", "Brand 28040", "Summer,Winter").Single()
        ' Sold 4 and on hand 10 − 4 = 6 give 4 / (4 + 6) = 40 percent.
        Assert.Equal("Summer 4 6 40", $"{season.Season} {season.Sold} {season.OnHand} {season.SellThrough:0}")
        Assert.Equal(40.0, SalesReportDataService.GetWeeklySellThroughByColourReportData("28015", "2082", "7").Single(Function(c) c.Colour = "Red 280040").SellThrough, 3)
        ' No period 5 of this year is seeded, and no lines come back.
        Assert.Empty(SalesReportDataService.GetWeeklySellThroughBySeasonReportData("28015", "2082", "5", "Brand 28040", "Summer,Winter"))
    End Sub

    <Fact>
    Public Sub TestReportFromTheCubeSumsEachStoresSalesOfTheYear()
        ' Two periods of the same year make one line per store: 100 + 50 net and 10 + 4 customers.
        Sql("DELETE FROM TransactionSummary WHERE EntityID = 28016;
             INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales, CustomerCount, FiscalYear, PeriodNo) VALUES (28016, '2083-01-05', 100, 10, '2083', 1), (28016, '2083-02-05', 50, 4, '2083', 2)")
        Dim row = TestReportService.GetTestReportDataFromCube().Tables(0).Rows.Cast(Of DataRow).Single(Function(r) CLng(r("EntityID")) = 28016)
        Assert.Equal("2083 150 14", $"{row("FiscalYear")} {row("NetSales"):0} {row("Customers"):0}")
    End Sub

    <Fact>
    Public Sub SpeedOfServiceForAStoreWithoutServiceTimesIsOneBlankLine()
        ' As in the other blank-line cases, a store without data gives one line.
        Assert.Single(SalesReportDataService.GetSOSByStoreByDay(28999, "2081", "6"))
    End Sub

    <Fact>
    Public Sub WeeklySalesYearToDateOverlaysTheCubesWeeksAndCostOfGoodsOnTheStoresSubmittedWeeks()
        ' Periods 1 and 2 are consecutive weeks. The first week's Banking row is completed and the
        ' second's is not, and inventory cost comes from the sale rows of each week.
        Sql("DELETE FROM TransactionSummary WHERE EntityID = 28020; DELETE FROM Banking WHERE EntityID = 28020; DELETE FROM TransactionLabour WHERE EntityID = 28020;
             DELETE FROM CashOverUnder WHERE EntityID = 28020; DELETE FROM InventoryTransaction WHERE EntityID = 28020; DELETE FROM Item WHERE ItemID = 280020;
             DELETE FROM StocktakeGroup WHERE StocktakeGroupID = 280020; DELETE FROM PeriodDetail WHERE PeriodDetailID IN (280020, 280021);
             INSERT INTO PeriodDetail (PeriodDetailID, sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES (280020, '2081', 1, '2081-01-01', '2081-01-07'), (280021, '2081', 2, '2081-01-08', '2081-01-14');
             INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales, GrossSales, FiscalYear, PeriodNo) VALUES
               (28020, '2081-01-02', 100, 110, '2081', 1), (28020, '2081-01-03', 50, 55, '2081', 1), (28020, '2081-01-09', 80, 88, '2081', 2), (28020, '2080-01-03', 120, 130, '2080', 1);
             INSERT INTO Banking (BankingID, EntityID, TransactionDate, FiscalYear, PeriodNo, Completed) VALUES (280020, 28020, '2081-01-07', 2081, 1, TRUE), (280021, 28020, '2081-01-14', 2081, 2, FALSE);
             INSERT INTO TransactionLabour (EntityID, FiscalYear, PeriodNo, EmployeeID, LabourTypeID, Cost) VALUES (28020, '2081', 1, 280020, 1, 30), (28020, '2081', 2, 280020, 1, 20), (28020, '2080', 1, 280020, 1, 25);
             INSERT INTO CashOverUnder (EntityID, TransactionDate, Amount) VALUES (28020, '2081-01-04', -2), (28020, '2081-01-10', 5);
             INSERT INTO StocktakeGroup (StocktakeGroupID, StocktakeGroup) VALUES (280020, 'Food 280020');
             INSERT INTO Item (ItemID, ItemCode, StocktakeGroupID, InventoryUnitCost) VALUES (280020, 'I280020', 280020, 2);
             INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity, Cost) VALUES
               (28020, 280020, '2080-12-30', 'Purchase', 10, 20), (28020, 280020, '2081-01-03', 'Sale', -4, 8), (28020, 280020, '2081-01-10', 'Purchase', 5, 10), (28020, 280020, '2081-01-11', 'Sale', -3, 6)")
        Dim service As New Brinofen.Services.Reporting.WeeklySalesYTDService()
        Dim weeks = service.GetWeeklySalesYTDReportData("28020", "2081", 0)
        ' Year-to-date columns accumulate: cash is −2 and then −2 + 5 = 3, labour 30 and then 30 +
        ' 20 = 50. Previous-year columns are 0 in week 2, where last year has no rows. Food cost
        ' is the week's sale cost, 8 and then 6.
        Assert.Equal({"1 150 120 165 130 -2 30 25 8 8", "2 80 0 88 0 3 50 0 6 6"},
                     weeks.Select(Function(w) $"{w.PeriodNo} {w.AdjustedSales:0} {w.PreviousYearAdjustedSales:0} {w.RoyaltySales:0} {w.PreviousYearRoyaltySales:0} {w.CashOverUnderYTD:0} {w.LaborCostYTD:0} {w.Prev_LaborCost:0} {w.FoodCost:0} {w.COGSSales:0}"))
        ' With 1 as the last argument, only period 1 comes back, the week whose Banking row is
        ' completed.
        Assert.Equal(1, service.GetWeeklySalesYTDReportData("28020", "2081", 1).Single().PeriodNo)
    End Sub

    <Fact>
    Public Sub CustomersAreListedByStatusAndLoyaltyReportsCountVouchersTenVisitMembersAndThoseYetToBeRewarded()
        ' The ten-visit reports are those of loyalty scheme 5 (GetMonthlyTracking10Visits sends it).
        Dim visits = String.Join(", ", Enumerable.Range(10, 10).Select(Function(d) $"(28031, 280032, '2084-01-{d} 12:00', 1)"))
        ' The visits string holds ten rows, one for each day from the 10th to the 19th, all for
        ' customer 280032. Customer 280031 has one transaction on the 5th and a voucher from
        ' scheme 28030, and customer 280033 is inactive. Both periods share MonthPeriodNo 1.
        Sql($"DELETE FROM CustomerInformation WHERE EntityID = 28031; DELETE FROM TransactionSalesItem WHERE EntityID = 28031; DELETE FROM Entity WHERE EntityID = 28031;
             DELETE FROM LoyaltyScheme WHERE SchemeId = 28030; DELETE FROM LoyaltySchemeCustomer WHERE CustomerInformationID IN (280031, 280032); DELETE FROM LoyaltyVoucher WHERE CustomerInformationID IN (280031, 280032);
             DELETE FROM PeriodDetail WHERE PeriodDetailID IN (280030, 280031);
             INSERT INTO Entity (EntityID, Entity, OwnerEntityID) VALUES (28031, 'Store 28031', 28032);
             INSERT INTO CustomerInformation (CustomerInformationID, EntityID, CustomerName, Active) VALUES (280031, 28031, 'Zoe', TRUE), (280032, 28031, 'Adam', TRUE), (280033, 28031, 'Bob', FALSE);
             INSERT INTO TransactionSalesItem (EntityID, CustomerInformationId, TransactionTime, Quantity) VALUES {visits}, (28031, 280031, '2084-01-05 09:00', 1);
             INSERT INTO PeriodDetail (PeriodDetailID, sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt, MonthPeriodNo) VALUES (280030, '2084', 1, '2084-01-01', '2084-01-07', 1), (280031, '2084', 2, '2084-01-08', '2084-01-31', 1);
             INSERT INTO LoyaltyScheme (SchemeId, Name) VALUES (28030, 'Ten visits 28030');
             INSERT INTO LoyaltySchemeCustomer (CustomerInformationID, LoyaltySchemeID, StartDate) VALUES (280031, 28030, '2083-12-01'), (280032, 5, '2084-01-02');
             INSERT INTO LoyaltyVoucher (CustomerInformationID, LoyaltySchemeID, VoucherValue, DateIssued) VALUES (280031, 28030, 5, '2084-01-05')")
        Dim active = Customer.Reporting.ReportingService.GetCustomerListingData(28031, Customer.Reporting.ReportingService.CustomerSortField.CustomerName, Customer.Reporting.ReportingService.CustomerStatusFilter.Active)
        ' Active customers are sorted by name, each with the date of its latest transaction.
        Assert.Equal({"Adam 2084-01-19", "Zoe 2084-01-05"}, active.Select(Function(c) $"{c.CustomerName} {c.LastTransactionDate:yyyy-MM-dd}"))
        Assert.Equal("Bob", Customer.Reporting.ReportingService.GetCustomerListingData(28031, 0, Customer.Reporting.ReportingService.CustomerStatusFilter.Inactive).Single().CustomerName)
        ' All lists active and inactive customers together, three in total.
        Assert.Equal(3, Customer.Reporting.ReportingService.GetCustomerListingData(28031, 0, Customer.Reporting.ReportingService.CustomerStatusFilter.All).Count)
        ' Scheme 28030 counts its one voucher, and scheme 5 counts customer 280032, who has ten
        ' visits.
        Assert.Equal({"28030 1 0", "5 0 1"}, Loyalty.ReportingService.GetMonthlyBenefitsScheme("2084", "1").Select(Function(s) $"{s.LoyaltySchemeID} {s.Vouchers} {s.TenVisitCustomers}"))
        Dim tracking = Loyalty.ReportingService.GetMonthlyTracking10Visits(#1/1/2084#, #1/31/2084#, "28032")
        ' Tracking rows fall on the period end dates. The count yet to earn is 0 at the end of
        ' period 1 and 1 at the end of period 2, after the ten visits.
        Assert.Equal({"2084-01-07 0", "2084-01-31 1"}, tracking.Select(Function(t) $"{t.AsOfDate:yyyy-MM-dd} {t.RewardYetToEarn}"))
    End Sub

End Class
