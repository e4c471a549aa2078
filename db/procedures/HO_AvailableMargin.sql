CREATE PROCEDURE HO_AvailableMargin(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT, IN entityID BIGINT)
-- each chosen store's sales of the period (excluding tax) less the cost of the items sold
SELECT t.EntityID, e.Entity, SUM(t.Sales_Excl_GST) AS Sales, SUM(COALESCE(c.SalesCost, 0)) AS Cost, SUM(t.Sales_Excl_GST - COALESCE(c.SalesCost, 0)) AS Margin
FROM TransactionSalesItem t LEFT JOIN TransactionSalesItemCost c ON c.TransactionSalesItemID = t.TransactionSalesItemID LEFT JOIN Entity e ON e.EntityID = t.EntityID
WHERE t.FiscalYear = fiscalYear AND t.PeriodNo = periodNo AND (t.EntityID = entityID OR LOCATE(CONCAT('&[', t.EntityID, ']'), selectedEntity))
GROUP BY t.EntityID, e.Entity ORDER BY t.EntityID;
