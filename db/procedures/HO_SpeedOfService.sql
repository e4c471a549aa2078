CREATE PROCEDURE HO_SpeedOfService(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT, IN entityID BIGINT)
-- each chosen store's service events of the period: how many and their average time
SELECT t.EntityID, t.ServiceEvent, COUNT(*) AS Services, AVG(t.Value) AS AverageTime
FROM TransactionServiceTime t JOIN TransactionSummary s ON s.TransactionSummaryID = t.TransactionSummaryID
WHERE s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo AND (t.EntityID = entityID OR LOCATE(CONCAT('&[', t.EntityID, ']'), selectedEntity))
GROUP BY t.EntityID, t.ServiceEvent ORDER BY t.EntityID, t.ServiceEvent;
