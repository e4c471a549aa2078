-- the store's sales budget of the fiscal period that holds the day becomes the sum of its sales days' budgets (BudgetType 0; Cost is 1)
CREATE PROCEDURE qryMMSTransactionBudget_UpdateBudgetFromBudgetDetail(IN entityID BIGINT, IN budgetDate DATETIME)
  INSERT INTO TransactionBudget (EntityID, FiscalYear, PeriodNo, BudgetType, Budget, Forecast, Quantity, ForecastQty)
  SELECT entityID, p.sFiscalyear, p.PeriodNo, 'Sales', IFNULL(SUM(d.Budget), 0), IFNULL(SUM(d.Forecast), 0), IFNULL(SUM(d.Quantity), 0), IFNULL(SUM(d.ForecastQty), 0)
  FROM PeriodDetail p LEFT JOIN TransactionBudgetDetail d ON d.EntityID = entityID AND d.BudgetType = 0 AND d.BudgetDate BETWEEN p.iPeriodBegin_dt AND p.iPeriodEnd_dt
  WHERE budgetDate BETWEEN p.iPeriodBegin_dt AND p.iPeriodEnd_dt
  GROUP BY p.sFiscalyear, p.PeriodNo
  ON DUPLICATE KEY UPDATE Budget = VALUES(Budget), Forecast = VALUES(Forecast), Quantity = VALUES(Quantity), ForecastQty = VALUES(ForecastQty);
