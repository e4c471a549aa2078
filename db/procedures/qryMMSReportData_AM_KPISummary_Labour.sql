-- the area manager's labour summary of the dates: for the entity and each store it owns, net sales, labour hours and cost, labour percent and sales per labour hour
CREATE PROCEDURE qryMMSReportData_AM_KPISummary_Labour(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT d.EntityID, d.NetSales, d.LabourHours, d.LabourCost, ROUND(100 * d.LabourCost / NULLIF(d.NetSales, 0), 2) AS LabourPercent, ROUND(d.NetSales / NULLIF(d.LabourHours, 0), 2) AS SalesPerLabourHour
FROM (SELECT e.EntityID,
        (SELECT IFNULL(SUM(s.NetSales), 0) FROM TransactionSummary s WHERE s.EntityID = e.EntityID AND s.TransactionDate >= startDate AND s.TransactionDate < endDate + INTERVAL 1 DAY) AS NetSales,
        (SELECT IFNULL(SUM(l.Hours), 0) FROM LabourPay l WHERE l.EntityID = e.EntityID AND l.TradingDay >= startDate AND l.TradingDay < endDate + INTERVAL 1 DAY) AS LabourHours,
        (SELECT IFNULL(SUM(l.ActualCost), 0) FROM LabourPay l WHERE l.EntityID = e.EntityID AND l.TradingDay >= startDate AND l.TradingDay < endDate + INTERVAL 1 DAY) AS LabourCost
      FROM Entity e WHERE e.EntityID = entityId OR e.OwnerEntityID = entityId) d
ORDER BY d.EntityID;
