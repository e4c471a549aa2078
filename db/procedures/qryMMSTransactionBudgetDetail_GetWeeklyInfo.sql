-- the store's sales budget by week of the fiscal year, with the week's actual sales and those of the same week of the previous fiscal year (none when a year is empty)
CREATE PROCEDURE qryMMSTransactionBudgetDetail_GetWeeklyInfo(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN fiscalYearPrev VARCHAR(10),
  IN startDatePrev DATETIME, IN endDatePrev DATETIME)
  SELECT t.EntityID, t.FiscalYear, t.PeriodNo, t.StartDate, t.EndDate, t.Budget, t.Forecast, t.Sales_Current, t.Sales_Prev1,
    t.Sales_Current - t.Budget AS VarianceBudget, t.Sales_Current - t.Sales_Prev1 AS VariancePrev1
  FROM (SELECT d.EntityID, d.FiscalYear, d.PeriodNo, MIN(d.BudgetDate) AS StartDate, MAX(d.BudgetDate) AS EndDate, SUM(d.Budget) AS Budget, SUM(d.Forecast) AS Forecast, SUM(d.Actual) AS Sales_Current,
          (SELECT IFNULL(SUM(p.Actual), 0) FROM TransactionBudgetDetail p WHERE p.EntityID = entityID AND p.BudgetType = 0 AND p.FiscalYear = fiscalYearPrev
             AND p.PeriodNo = d.PeriodNo AND p.BudgetDate BETWEEN startDatePrev AND endDatePrev) AS Sales_Prev1
        FROM TransactionBudgetDetail d
        WHERE d.EntityID = entityID AND d.BudgetType = 0 AND d.FiscalYear = fiscalYear AND d.BudgetDate BETWEEN startDate AND endDate
        GROUP BY d.EntityID, d.FiscalYear, d.PeriodNo) t
  ORDER BY t.PeriodNo;
