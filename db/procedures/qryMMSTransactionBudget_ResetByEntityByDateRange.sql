-- the store's budgets of the type for the fiscal periods from the first to the second are emptied and take the status
CREATE PROCEDURE qryMMSTransactionBudget_ResetByEntityByDateRange(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNumber INT, IN fiscalYear2 VARCHAR(10), IN periodNumber2 INT,
  IN budgetStatus VARCHAR(20), IN budgetType VARCHAR(20))
  UPDATE TransactionBudget b SET b.Budget = 0, b.Forecast = 0, b.Quantity = 0, b.ForecastQty = 0, b.BudgetStatus = budgetStatus
  WHERE b.EntityID = entityID AND b.BudgetType = budgetType
    AND CAST(b.FiscalYear AS SIGNED) * 1000 + b.PeriodNo BETWEEN CAST(fiscalYear AS SIGNED) * 1000 + periodNumber AND CAST(fiscalYear2 AS SIGNED) * 1000 + periodNumber2;
