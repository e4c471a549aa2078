CREATE PROCEDURE SOSByAreaByDay(IN country VARCHAR(100), IN territory VARCHAR(100), IN area VARCHAR(100), IN fiscalYear VARCHAR(10), IN fiscalWeek INT)
-- service events of the fiscal week at the area's stores (as SOSByAreaByHour picks them), store by store and day by day
SELECT e.EntityID, e.Entity, DATE(t.ServiceTime) AS TradingDate, t.ServiceEvent, COUNT(*) AS Services, AVG(t.Value) AS AverageTime
FROM TransactionServiceTime t JOIN TransactionSummary s ON s.TransactionSummaryID = t.TransactionSummaryID
  JOIN Entity e ON e.EntityID = t.EntityID JOIN Entity a ON a.EntityID = e.OwnerEntityID JOIN Entity r ON r.EntityID = a.OwnerEntityID
WHERE e.CountryCode = country AND r.Entity = territory AND a.Entity = area AND s.FiscalYear = fiscalYear AND s.PeriodNo = fiscalWeek
GROUP BY e.EntityID, e.Entity, TradingDate, t.ServiceEvent ORDER BY e.EntityID, TradingDate, t.ServiceEvent;
