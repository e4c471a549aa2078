CREATE PROCEDURE SOSByStoreByDay(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN fiscalWeek INT)
-- the store's service events of the fiscal week, day by day: how many and their average time
SELECT DATE(t.ServiceTime) AS TradingDate, t.ServiceEvent, COUNT(*) AS Services, AVG(t.Value) AS AverageTime
FROM TransactionServiceTime t JOIN TransactionSummary s ON s.TransactionSummaryID = t.TransactionSummaryID
WHERE t.EntityID = entityID AND s.FiscalYear = fiscalYear AND s.PeriodNo = fiscalWeek
GROUP BY TradingDate, t.ServiceEvent ORDER BY TradingDate, t.ServiceEvent;
