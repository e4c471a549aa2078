CREATE PROCEDURE HO_SpeedOfServicePerc(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT, IN entityID BIGINT)
-- each chosen store's service time of the period by event, as a percentage of the store's whole service time
SELECT t.EntityID, t.ServiceEvent, 100 * SUM(t.Value) / (SELECT SUM(a.Value) FROM TransactionServiceTime a JOIN TransactionSummary b ON b.TransactionSummaryID = a.TransactionSummaryID
    WHERE a.EntityID = t.EntityID AND b.FiscalYear = fiscalYear AND b.PeriodNo = periodNo) AS PercentOfTime
FROM TransactionServiceTime t JOIN TransactionSummary s ON s.TransactionSummaryID = t.TransactionSummaryID
WHERE s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo AND (t.EntityID = entityID OR LOCATE(CONCAT('&[', t.EntityID, ']'), selectedEntity))
GROUP BY t.EntityID, t.ServiceEvent ORDER BY t.EntityID, t.ServiceEvent;
