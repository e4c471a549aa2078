-- the store's sales budget days of the fiscal year from the start date up to (not including) the end date
CREATE PROCEDURE qryMMSTransactionBudgetDetail_GetByStartDateEndDate2(IN entityID BIGINT, IN fiscalYearCurrent VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME)
  SELECT d.TransactionBudgetDetailID, d.EntityID, d.EntityTypeID, d.OwnerEntityID, d.FiscalYear, d.StartDate, d.EndDate, d.PeriodNo, d.BudgetDate, d.BudgetStatus, d.BudgetType, d.Adjust, d.Budget, d.Actual, d.Comment, d.Forecast, d.Plan, d.Quantity, d.ForecastQty FROM TransactionBudgetDetail d
  WHERE d.EntityID = entityID AND d.FiscalYear = fiscalYearCurrent AND d.BudgetType = 0 AND d.BudgetDate >= startDate AND d.BudgetDate < endDate ORDER BY d.BudgetDate;
