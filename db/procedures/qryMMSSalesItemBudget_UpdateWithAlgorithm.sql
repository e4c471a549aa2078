-- the store's sales-item budgets of the group (every group for 0) from startDate to endDate within the fiscal year (onlyWhereZero: those without an amount):
-- LastYearSalesAdjustedPercentage: the item's sales of the same weekday 52 weeks before, adjusted by the percentage; AdjustCurrentBudget: the amount adjusted by the percentage;
-- SetAnnualBudget: the set amount shared among the fiscal year's budgets in proportion with their quantities ('Quantity') or else equally
CREATE PROCEDURE qryMMSSalesItemBudget_UpdateWithAlgorithm(IN entityID BIGINT, IN groupID BIGINT, IN fiscalStartDate DATETIME, IN fiscalEndDate DATETIME, IN algorithm VARCHAR(50), IN inProportionWith VARCHAR(50),
  IN adjustPercentage DOUBLE, IN setAmount DECIMAL(19,4), IN startDate DATETIME, IN endDate DATETIME, IN onlyWhereZero BOOLEAN)
  UPDATE SalesItemBudget b
  JOIN (SELECT x.SalesItemBudgetID, IF(inProportionWith = 'Quantity', x.BudgetQuantity, 1) AS Weight,
               SUM(IF(inProportionWith = 'Quantity', x.BudgetQuantity, 1)) OVER () AS TotalWeight,
               (SELECT IFNULL(SUM(t.Sales_Excl_GST), 0) FROM TransactionSalesItem t WHERE t.EntityID = x.EntityID AND t.SalesItemID = x.SalesItemID AND t.BusinessDay = x.`Date` - INTERVAL 364 DAY) AS LastYearSales
        FROM SalesItemBudget x JOIN SalesItem s ON s.SalesItemID = x.SalesItemID
        WHERE x.EntityID = entityID AND (groupID = 0 OR s.GroupID = groupID) AND x.`Date` BETWEEN fiscalStartDate AND fiscalEndDate AND (NOT onlyWhereZero OR x.BudgetAmount = 0)) w
    ON w.SalesItemBudgetID = b.SalesItemBudgetID
  SET b.BudgetAmount = CASE algorithm
      WHEN 'LastYearSalesAdjustedPercentage' THEN ROUND(w.LastYearSales * (1 + adjustPercentage / 100), 4)
      WHEN 'AdjustCurrentBudget' THEN ROUND(b.BudgetAmount * (1 + adjustPercentage / 100), 4)
      WHEN 'SetAnnualBudget' THEN IF(w.TotalWeight = 0, 0, ROUND(setAmount * w.Weight / w.TotalWeight, 4))
      ELSE b.BudgetAmount END
  WHERE b.`Date` BETWEEN startDate AND endDate;
