CREATE PROCEDURE HO_ProductGPByStore(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT, IN entityID BIGINT)
-- each chosen store's sales items of the period: quantity, sales (excluding tax), cost and gross profit
SELECT t.EntityID, t.SalesItemID, i.ItemCode, i.Description, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Excl_GST) AS Sales,
  SUM(COALESCE(c.SalesCost, 0)) AS Cost, SUM(t.Sales_Excl_GST - COALESCE(c.SalesCost, 0)) AS GrossProfit
FROM TransactionSalesItem t LEFT JOIN TransactionSalesItemCost c ON c.TransactionSalesItemID = t.TransactionSalesItemID LEFT JOIN SalesItem i ON i.SalesItemID = t.SalesItemID
WHERE t.FiscalYear = fiscalYear AND t.PeriodNo = periodNo AND (t.EntityID = entityID OR LOCATE(CONCAT('&[', t.EntityID, ']'), selectedEntity))
GROUP BY t.EntityID, t.SalesItemID, i.ItemCode, i.Description ORDER BY t.EntityID, i.ItemCode;
