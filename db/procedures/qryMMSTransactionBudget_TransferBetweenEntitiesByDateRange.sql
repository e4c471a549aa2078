-- the target store takes the source store's budgets of the type for the fiscal periods from the first to the second, and their days
DELIMITER //
CREATE PROCEDURE qryMMSTransactionBudget_TransferBetweenEntitiesByDateRange(IN sourceEntityID BIGINT, IN targetEntityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNumber INT,
  IN fiscalYear2 VARCHAR(10), IN periodNumber2 INT, IN budgetType VARCHAR(20))
BEGIN
  INSERT INTO TransactionBudget (EntityID, FiscalYear, PeriodNo, BudgetType, BudgetStatus, Budget, Forecast, Quantity, ForecastQty)
  SELECT targetEntityID, b.FiscalYear, b.PeriodNo, b.BudgetType, b.BudgetStatus, b.Budget, b.Forecast, b.Quantity, b.ForecastQty
  FROM TransactionBudget b
  WHERE b.EntityID = sourceEntityID AND b.BudgetType = budgetType
    AND CAST(b.FiscalYear AS SIGNED) * 1000 + b.PeriodNo BETWEEN CAST(fiscalYear AS SIGNED) * 1000 + periodNumber AND CAST(fiscalYear2 AS SIGNED) * 1000 + periodNumber2
  ON DUPLICATE KEY UPDATE BudgetStatus = VALUES(BudgetStatus), Budget = VALUES(Budget), Forecast = VALUES(Forecast), Quantity = VALUES(Quantity), ForecastQty = VALUES(ForecastQty);
  INSERT INTO TransactionBudgetDetail (EntityID, FiscalYear, StartDate, EndDate, PeriodNo, BudgetDate, BudgetStatus, BudgetType, Adjust, Budget, Comment, Forecast, Plan, Quantity, ForecastQty)
  SELECT targetEntityID, d.FiscalYear, d.StartDate, d.EndDate, d.PeriodNo, d.BudgetDate, d.BudgetStatus, d.BudgetType, d.Adjust, d.Budget, d.Comment, d.Forecast, d.Plan, d.Quantity, d.ForecastQty
  FROM TransactionBudgetDetail d JOIN PeriodDetail p ON d.BudgetDate BETWEEN p.iPeriodBegin_dt AND p.iPeriodEnd_dt
  WHERE d.EntityID = sourceEntityID AND d.BudgetType = IF(budgetType = 'Cost', 1, 0)
    AND CAST(p.sFiscalyear AS SIGNED) * 1000 + p.PeriodNo BETWEEN CAST(fiscalYear AS SIGNED) * 1000 + periodNumber AND CAST(fiscalYear2 AS SIGNED) * 1000 + periodNumber2
  ON DUPLICATE KEY UPDATE BudgetStatus = VALUES(BudgetStatus), Adjust = VALUES(Adjust), Budget = VALUES(Budget), Comment = VALUES(Comment), Forecast = VALUES(Forecast), Plan = VALUES(Plan), Quantity = VALUES(Quantity), ForecastQty = VALUES(ForecastQty);
END//
DELIMITER ;
