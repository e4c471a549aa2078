CREATE PROCEDURE SOSByAreaByWeek(IN country VARCHAR(100), IN territory VARCHAR(100), IN area VARCHAR(100), IN fiscalYear VARCHAR(10), IN fiscalPeriod INT)
-- service events of the fiscal month (PeriodDetail's MonthPeriodNo) at the area's stores, store by store and week by week
SELECT e.EntityID, e.Entity, p.PeriodNo AS FiscalWeek, t.ServiceEvent, COUNT(*) AS Services, AVG(t.Value) AS AverageTime
FROM PeriodDetail p JOIN TransactionSummary s ON s.FiscalYear = p.sFiscalyear AND s.PeriodNo = p.PeriodNo JOIN TransactionServiceTime t ON t.TransactionSummaryID = s.TransactionSummaryID
  JOIN Entity e ON e.EntityID = t.EntityID JOIN Entity a ON a.EntityID = e.OwnerEntityID JOIN Entity r ON r.EntityID = a.OwnerEntityID
WHERE e.CountryCode = country AND r.Entity = territory AND a.Entity = area AND p.sFiscalyear = fiscalYear AND p.MonthPeriodNo = fiscalPeriod
GROUP BY e.EntityID, e.Entity, p.PeriodNo, t.ServiceEvent ORDER BY e.EntityID, p.PeriodNo, t.ServiceEvent;
