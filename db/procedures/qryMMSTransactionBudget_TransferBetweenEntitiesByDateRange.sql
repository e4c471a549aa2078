-- the target store takes the source store's budgets of the type for the fiscal periods from the first to the second
CREATE PROCEDURE qryMMSTransactionBudget_TransferBetweenEntitiesByDateRange(IN sourceEntityID BIGINT, IN targetEntityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNumber INT,
  IN fiscalYear2 VARCHAR(10), IN periodNumber2 INT, IN budgetType VARCHAR(20))
  INSERT INTO TransactionBudget (EntityID, FiscalYear, PeriodNo, BudgetType, BudgetStatus, Budget, Forecast, Quantity, ForecastQty)
  SELECT targetEntityID, b.FiscalYear, b.PeriodNo, b.BudgetType, b.BudgetStatus, b.Budget, b.Forecast, b.Quantity, b.ForecastQty
  FROM TransactionBudget b
  WHERE b.EntityID = sourceEntityID AND b.BudgetType = budgetType
    AND CAST(b.FiscalYear AS SIGNED) * 1000 + b.PeriodNo BETWEEN CAST(fiscalYear AS SIGNED) * 1000 + periodNumber AND CAST(fiscalYear2 AS SIGNED) * 1000 + periodNumber2
  ON DUPLICATE KEY UPDATE BudgetStatus = VALUES(BudgetStatus), Budget = VALUES(Budget), Forecast = VALUES(Forecast), Quantity = VALUES(Quantity), ForecastQty = VALUES(ForecastQty);
