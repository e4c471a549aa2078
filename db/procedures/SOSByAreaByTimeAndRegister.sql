CREATE PROCEDURE SOSByAreaByTimeAndRegister(IN country VARCHAR(100), IN territory VARCHAR(100), IN area VARCHAR(100), IN startTradingDate DATETIME, IN startTime VARCHAR(8), IN endTime VARCHAR(8))
-- service events of the day between the two times at the area's stores, store by store and register by register
SELECT e.EntityID, e.Entity, s.RegisterNumber, t.ServiceEvent, COUNT(*) AS Services, AVG(t.Value) AS AverageTime
FROM TransactionServiceTime t JOIN TransactionSummary s ON s.TransactionSummaryID = t.TransactionSummaryID
  JOIN Entity e ON e.EntityID = t.EntityID JOIN Entity a ON a.EntityID = e.OwnerEntityID JOIN Entity r ON r.EntityID = a.OwnerEntityID
WHERE e.CountryCode = country AND r.Entity = territory AND a.Entity = area AND DATE(t.ServiceTime) = DATE(startTradingDate) AND TIME(t.ServiceTime) BETWEEN TIME(startTime) AND TIME(endTime)
GROUP BY e.EntityID, e.Entity, s.RegisterNumber, t.ServiceEvent ORDER BY e.EntityID, s.RegisterNumber, t.ServiceEvent;
