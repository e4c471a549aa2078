CREATE PROCEDURE HO_PSATracking(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT, IN entityID BIGINT, IN allStores BOOLEAN)
-- per-store average sales of the chosen stores for the period and the same period a year earlier; like stores only (those that traded in both) unless allStores
SELECT x.FiscalYear, COUNT(*) AS Stores, SUM(x.NetSales) AS NetSales, SUM(x.NetSales) / COUNT(*) AS PSA
FROM (SELECT s.EntityID, s.FiscalYear, SUM(s.NetSales) AS NetSales FROM TransactionSummary s
    WHERE s.FiscalYear IN (fiscalYear, fiscalYear - 1) AND s.PeriodNo = periodNo AND (s.EntityID = entityID OR LOCATE(CONCAT('&[', s.EntityID, ']'), selectedEntity))
    GROUP BY s.EntityID, s.FiscalYear) x
WHERE allStores OR (SELECT COUNT(DISTINCT y.FiscalYear) FROM TransactionSummary y WHERE y.EntityID = x.EntityID AND y.PeriodNo = periodNo AND y.FiscalYear IN (fiscalYear, fiscalYear - 1)) = 2
GROUP BY x.FiscalYear ORDER BY x.FiscalYear DESC;
