-- the store's sales budget days of the fiscal year in the range, each with its actual sales, those of the same weekday one and two years before, and the variances
CREATE PROCEDURE qryMMSTransactionBudgetDetail_GetByStartDateEndDate(IN entityId BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME)
  SELECT t.*, t.Sales_Current - t.Budget AS VarianceBudget, t.Sales_Current - t.Forecast AS VarianceCurrent, t.Sales_Current - t.Sales_Prev1 AS VariancePrev1
  FROM (SELECT d.TransactionBudgetDetailID, d.EntityID, d.FiscalYear, d.PeriodNo, d.BudgetDate, d.Budget, d.BudgetStatus, d.Quantity, d.Forecast, d.Plan, d.Actual AS Sales_Current,
          (SELECT IFNULL(SUM(p.Actual), 0) FROM TransactionBudgetDetail p WHERE p.EntityID = d.EntityID AND p.BudgetType = 0 AND p.BudgetDate = d.BudgetDate - INTERVAL 364 DAY) AS Sales_Prev1,
          (SELECT IFNULL(SUM(p.Actual), 0) FROM TransactionBudgetDetail p WHERE p.EntityID = d.EntityID AND p.BudgetType = 0 AND p.BudgetDate = d.BudgetDate - INTERVAL 728 DAY) AS Sales_Prev2
        FROM TransactionBudgetDetail d
        WHERE d.EntityID = entityId AND d.BudgetType = 0 AND d.FiscalYear = fiscalYear AND d.BudgetDate BETWEEN startDate AND endDate) t
  ORDER BY t.BudgetDate;
