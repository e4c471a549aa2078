-- SetWeeklyBudget: the store's sales budget days of the fiscal week share the set amount in proportion with their 'Forecast' or 'Actual' as named, or else equally
CREATE PROCEDURE qryMMSTransactionBudgetDetail_UpdateForWeekWithAlgorithm(IN entityID BIGINT, IN periodNo INT, IN fiscalYear VARCHAR(10), IN algorithm VARCHAR(50), IN inProportionWith VARCHAR(50), IN setAmount DECIMAL(19,4))
  UPDATE TransactionBudgetDetail b
  JOIN (SELECT x.TransactionBudgetDetailID, CASE inProportionWith WHEN 'Forecast' THEN x.Forecast WHEN 'Actual' THEN x.Actual ELSE 1 END AS Weight,
               SUM(CASE inProportionWith WHEN 'Forecast' THEN x.Forecast WHEN 'Actual' THEN x.Actual ELSE 1 END) OVER () AS TotalWeight
        FROM TransactionBudgetDetail x WHERE x.EntityID = entityID AND x.BudgetType = 0 AND x.FiscalYear = fiscalYear AND x.PeriodNo = periodNo) w
    ON w.TransactionBudgetDetailID = b.TransactionBudgetDetailID
  SET b.Budget = IF(w.TotalWeight = 0, 0, ROUND(setAmount * w.Weight / w.TotalWeight, 4))
  WHERE algorithm = 'SetWeeklyBudget';
