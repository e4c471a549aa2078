CREATE PROCEDURE qryRENVATECReportData_CostOfSales(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN periodMonthNo INT)
-- the store's cost of sales by stocktake group for the fiscal month (PeriodDetail's MonthPeriodNo): stock value at its start, purchases in it, stock value at its end (quantities at the item's unit cost)
SELECT g.StocktakeGroup, SUM(IF(t.TransactionTime < m.BeginDate, t.Quantity, 0) * COALESCE(ei.InventoryUnitCost, i.InventoryUnitCost)) AS OpeningCost,
  SUM(IF(t.TransactionType = 'Purchase' AND t.TransactionTime >= m.BeginDate, t.Cost, 0)) AS PurchaseCost, SUM(t.Quantity * COALESCE(ei.InventoryUnitCost, i.InventoryUnitCost)) AS ClosingCost
FROM (SELECT MIN(p.iPeriodBegin_dt) AS BeginDate, MAX(p.iPeriodEnd_dt) AS EndDate FROM PeriodDetail p WHERE p.sFiscalyear = fiscalYear AND p.MonthPeriodNo = periodMonthNo) m
  JOIN InventoryTransaction t ON t.EntityID = entityID AND t.TransactionTime < DATE(m.EndDate) + INTERVAL 1 DAY
  JOIN Item i ON i.ItemID = t.ItemID JOIN StocktakeGroup g ON g.StocktakeGroupID = i.StocktakeGroupID LEFT JOIN EntityItem ei ON ei.EntityID = t.EntityID AND ei.ItemID = t.ItemID
GROUP BY g.StocktakeGroupID, g.StocktakeGroup ORDER BY g.SortOrder, g.StocktakeGroup;
