CREATE PROCEDURE HO_StockVariance(IN fiscalYear VARCHAR(10), IN periodNo INT, IN entityID BIGINT, IN entities TEXT, IN allEntities BOOLEAN)
-- each store's actual usage (Quantity) against the usage its sales call for, by item class, for the period
SELECT s.EntityID, e.Entity, s.ItemClassID, ic.ItemClass, SUM(v.Quantity) AS ActualUsage, SUM(v.Sales) AS IdealUsage, SUM(v.Quantity - v.Sales) AS Variance
FROM TransactionVarianceStatus s JOIN TransactionVariance v ON v.TransactionVarianceStatusID = s.TransactionVarianceStatusId
  LEFT JOIN ItemClass ic ON ic.ItemClassID = s.ItemClassID LEFT JOIN Entity e ON e.EntityID = s.EntityID
WHERE s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo AND (s.EntityID = entityID OR LOCATE(CONCAT('&[', s.EntityID, ']'), entities) OR allEntities)
GROUP BY s.EntityID, e.Entity, s.ItemClassID, ic.ItemClass ORDER BY s.EntityID, ic.ItemClass;
