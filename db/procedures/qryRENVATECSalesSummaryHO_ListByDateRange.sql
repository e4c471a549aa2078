CREATE PROCEDURE qryRENVATECSalesSummaryHO_ListByDateRange(IN listOfEntityId TEXT, IN startDate DATETIME, IN endDate DATETIME)
-- listOfEntityId: the stores' ids separated by commas; one row a store, its sales of the range
SELECT s.EntityID, SUM(s.GrossSales) AS GrossSales, SUM(s.Tax) AS Tax, SUM(s.NetSales) AS NetSales, SUM(s.Discounts) AS Discounts, CAST(SUM(s.CustomerCount) AS SIGNED) AS CustomerCount
FROM TransactionSummary s WHERE FIND_IN_SET(s.EntityID, REPLACE(listOfEntityId, ' ', '')) > 0 AND s.TransactionDate >= DATE(startDate) AND s.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
GROUP BY s.EntityID ORDER BY s.EntityID;
