-- each driver's deliveries at the stores (ids, comma-separated) in the dates: how many and their service time
CREATE PROCEDURE qryMMSDriverPerformance_Report(IN startDate DATETIME, IN endDate DATETIME, IN multipleEntityIDs TEXT)
SELECT t.EntityID, t.DriverID, t.DriverName, COUNT(DISTINCT t.TransactionSummaryID) AS Deliveries, SUM(t.Value) AS TotalTime, ROUND(AVG(t.Value), 2) AS AverageTime
FROM TransactionServiceTime t
WHERE FIND_IN_SET(t.EntityID, multipleEntityIDs) AND t.DriverID IS NOT NULL AND t.ServiceTime >= startDate AND t.ServiceTime < endDate + INTERVAL 1 DAY
GROUP BY t.EntityID, t.DriverID, t.DriverName ORDER BY t.EntityID, t.DriverName;
