CREATE PROCEDURE HO_AchievedMargin(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT)
-- each chosen store's sales of the period (excluding tax) less the cost of the items sold and the cost of its waste
SELECT m.EntityID, e.Entity, m.Sales, m.Cost, COALESCE(w.WasteCost, 0) AS WasteCost, m.Sales - m.Cost - COALESCE(w.WasteCost, 0) AS AchievedMargin
FROM (SELECT t.EntityID, SUM(t.Sales_Excl_GST) AS Sales, SUM(COALESCE(c.SalesCost, 0)) AS Cost FROM TransactionSalesItem t
    LEFT JOIN TransactionSalesItemCost c ON c.TransactionSalesItemID = t.TransactionSalesItemID
    WHERE t.FiscalYear = fiscalYear AND t.PeriodNo = periodNo AND LOCATE(CONCAT('&[', t.EntityID, ']'), selectedEntity) GROUP BY t.EntityID) m
  LEFT JOIN (SELECT x.EntityID, SUM(x.WasteCost) AS WasteCost FROM TransactionWaste x WHERE x.FiscalYear = fiscalYear AND x.PeriodNo = periodNo GROUP BY x.EntityID) w ON w.EntityID = m.EntityID
  LEFT JOIN Entity e ON e.EntityID = m.EntityID
ORDER BY m.EntityID;
