CREATE PROCEDURE HO_CashVariance(IN fiscalYear VARCHAR(10), IN periodNo INT, IN multipleEntityIdsString TEXT, IN entityID BIGINT)
-- each chosen store's cash over and under of the period's days
SELECT c.EntityID, e.Entity, SUM(GREATEST(c.Amount, 0)) AS CashOver, SUM(LEAST(c.Amount, 0)) AS CashUnder, SUM(c.Amount) AS CashVariance
FROM CashOverUnder c JOIN PeriodDetail p ON p.sFiscalyear = fiscalYear AND p.PeriodNo = periodNo
  AND c.TransactionDate >= p.iPeriodBegin_dt AND c.TransactionDate < DATE(p.iPeriodEnd_dt) + INTERVAL 1 DAY
  LEFT JOIN Entity e ON e.EntityID = c.EntityID
WHERE c.EntityID = entityID OR LOCATE(CONCAT('&[', c.EntityID, ']'), multipleEntityIdsString)
GROUP BY c.EntityID, e.Entity ORDER BY c.EntityID;
