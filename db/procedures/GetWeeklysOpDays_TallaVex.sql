DELIMITER //
CREATE PROCEDURE GetWeeklysOpDays_TallaVex(INOUT entityIDs TEXT, IN firstDay DATETIME, IN lastDay DATETIME, IN minimumSalesPercentage DOUBLE)
BEGIN
  -- GetWeeklysOp(Trend)_TallaVex's rows: keeps (and hands back) the listed stores that traded on at least that share of the days, then
  -- gives each day's net sales, customers and forecast sales of those stores
  SELECT GROUP_CONCAT(x.EntityID ORDER BY x.EntityID) INTO entityIDs FROM (SELECT s.EntityID FROM TransactionSummary s
    WHERE FIND_IN_SET(s.EntityID, entityIDs) AND s.TransactionDate >= DATE(firstDay) AND s.TransactionDate < DATE(lastDay) + INTERVAL 1 DAY GROUP BY s.EntityID
    HAVING COUNT(DISTINCT DATE(s.TransactionDate)) >= minimumSalesPercentage * (DATEDIFF(lastDay, firstDay) + 1)) x;
  WITH RECURSIVE d (TradingDate) AS (SELECT DATE(firstDay) UNION ALL SELECT d.TradingDate + INTERVAL 1 DAY FROM d WHERE d.TradingDate < DATE(lastDay))
  SELECT CAST(d.TradingDate AS DATETIME) AS TradingDate,
    (SELECT COALESCE(SUM(s.NetSales), 0) FROM TransactionSummary s WHERE FIND_IN_SET(s.EntityID, entityIDs) AND DATE(s.TransactionDate) = d.TradingDate) AS NetSales,
    (SELECT COALESCE(SUM(s.CustomerCount), 0) FROM TransactionSummary s WHERE FIND_IN_SET(s.EntityID, entityIDs) AND DATE(s.TransactionDate) = d.TradingDate) AS Customers,
    (SELECT COALESCE(SUM(f.Sales), 0) FROM Forecast f WHERE FIND_IN_SET(f.EntityId, entityIDs) AND DATE(f.BusinessDay) = d.TradingDate) AS ProjectedSales
  FROM d ORDER BY d.TradingDate;
END //
DELIMITER ;
