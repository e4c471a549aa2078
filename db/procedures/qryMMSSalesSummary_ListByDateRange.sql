CREATE PROCEDURE qryMMSSalesSummary_ListByDateRange(IN entityId INT, IN startDate DATETIME, IN endDate DATETIME)
-- the store's sales of the range (a month, say) in one row
SELECT s.EntityID, SUM(s.GrossSales) AS GrossSales, SUM(s.Tax) AS Tax, SUM(s.NetSales) AS NetSales, SUM(s.Discounts) AS Discounts, CAST(SUM(s.CustomerCount) AS SIGNED) AS CustomerCount
FROM TransactionSummary s WHERE s.EntityID = entityId AND s.TransactionDate >= DATE(startDate) AND s.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
GROUP BY s.EntityID;
