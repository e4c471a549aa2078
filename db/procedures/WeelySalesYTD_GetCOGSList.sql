CREATE PROCEDURE WeelySalesYTD_GetCOGSList(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN periodNo INT)
-- the store's stock value by stocktake group at the start and end of each period of the year up to periodNo (quantities on hand at the item's unit cost), and its purchases of the period
SELECT p.sFiscalyear AS FiscalYear, t.EntityID, p.PeriodNo, g.StocktakeGroup,
  SUM(IF(t.TransactionTime < p.iPeriodBegin_dt, t.Quantity, 0) * COALESCE(ei.InventoryUnitCost, i.InventoryUnitCost)) AS OpeningCost,
  SUM(IF(t.TransactionType = 'Purchase' AND t.TransactionTime >= p.iPeriodBegin_dt, t.Cost, 0)) AS PurchaseCost, SUM(t.Quantity * COALESCE(ei.InventoryUnitCost, i.InventoryUnitCost)) AS ClosingCost
FROM PeriodDetail p JOIN InventoryTransaction t ON t.EntityID = entityID AND t.TransactionTime < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY
  JOIN Item i ON i.ItemID = t.ItemID JOIN StocktakeGroup g ON g.StocktakeGroupID = i.StocktakeGroupID LEFT JOIN EntityItem ei ON ei.EntityID = t.EntityID AND ei.ItemID = t.ItemID
WHERE p.sFiscalyear = fiscalYear AND p.PeriodNo <= periodNo
GROUP BY p.sFiscalyear, t.EntityID, p.PeriodNo, g.StocktakeGroup ORDER BY p.PeriodNo, g.StocktakeGroup;
