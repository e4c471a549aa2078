CREATE PROCEDURE SOSByStoreByWeek(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN fiscalPeriod INT)
-- the store's service events of the fiscal month (PeriodDetail's MonthPeriodNo), week by week
SELECT p.PeriodNo AS FiscalWeek, t.ServiceEvent, COUNT(*) AS Services, AVG(t.Value) AS AverageTime
FROM PeriodDetail p JOIN TransactionSummary s ON s.FiscalYear = p.sFiscalyear AND s.PeriodNo = p.PeriodNo JOIN TransactionServiceTime t ON t.TransactionSummaryID = s.TransactionSummaryID
WHERE p.sFiscalyear = fiscalYear AND p.MonthPeriodNo = fiscalPeriod AND t.EntityID = entityID
GROUP BY p.PeriodNo, t.ServiceEvent ORDER BY p.PeriodNo, t.ServiceEvent;
