-- the store's sales budget days of the fiscal year's weeks startWeek to endWeek (onlyWhereZero: those without a budget):
-- LastYearSalesAdjustedPercentage: the actual sales of the same day of the previous fiscal year, adjusted by the percentage; AdjustCurrentBudget: the budget adjusted by the percentage;
-- SetAnnualBudget: the set amount shared among those days in proportion with their 'Forecast' or 'Actual' as named, or else equally
CREATE PROCEDURE qryMMSTransactionBudgetDetail_UpdateWithAlgorithm(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN fiscalYearPrev VARCHAR(10),
  IN startDatePrev DATETIME, IN endDatePrev DATETIME, IN algorithm VARCHAR(50), IN inProportionWith VARCHAR(50), IN adjustPercentage DECIMAL(19,4), IN setAmount DECIMAL(19,4),
  IN startWeek INT, IN endWeek INT, IN onlyWhereZero BOOLEAN)
  UPDATE TransactionBudgetDetail b
  JOIN (SELECT x.TransactionBudgetDetailID, CASE inProportionWith WHEN 'Forecast' THEN x.Forecast WHEN 'Actual' THEN x.Actual ELSE 1 END AS Weight,
               SUM(CASE inProportionWith WHEN 'Forecast' THEN x.Forecast WHEN 'Actual' THEN x.Actual ELSE 1 END) OVER () AS TotalWeight,
               (SELECT IFNULL(SUM(p.Actual), 0) FROM TransactionBudgetDetail p WHERE p.EntityID = x.EntityID AND p.BudgetType = 0 AND p.FiscalYear = fiscalYearPrev
                  AND p.BudgetDate = startDatePrev + INTERVAL DATEDIFF(x.BudgetDate, startDate) DAY AND p.BudgetDate <= endDatePrev) AS LastYearSales
        FROM TransactionBudgetDetail x
        WHERE x.EntityID = entityID AND x.BudgetType = 0 AND x.FiscalYear = fiscalYear AND x.BudgetDate BETWEEN startDate AND endDate
          AND x.PeriodNo BETWEEN startWeek AND endWeek AND (NOT onlyWhereZero OR x.Budget = 0)) w ON w.TransactionBudgetDetailID = b.TransactionBudgetDetailID
  SET b.Budget = CASE algorithm
      WHEN 'LastYearSalesAdjustedPercentage' THEN ROUND(w.LastYearSales * (1 + adjustPercentage / 100), 4)
      WHEN 'AdjustCurrentBudget' THEN ROUND(b.Budget * (1 + adjustPercentage / 100), 4)
      WHEN 'SetAnnualBudget' THEN IF(w.TotalWeight = 0, 0, ROUND(setAmount * w.Weight / w.TotalWeight, 4))
      ELSE b.Budget END;
