CREATE PROCEDURE GetWeeklyDashboardFoodOpportunityRalvefen(IN entityID BIGINT, IN endDate DATETIME)
-- the store's net sales and customers of each of the seven days to endDate, with its name and the week's end
SELECT e.Entity AS StoreName, e.Entity AS EntityName, e.Entity, DATE(endDate) AS WeekEndingDate, DATE(s.TransactionDate) AS ReportDate,
  SUM(s.NetSales) AS NetSales, SUM(s.CustomerCount) AS Customers
FROM TransactionSummary s JOIN Entity e ON e.EntityID = s.EntityID
WHERE s.EntityID = entityID AND s.TransactionDate >= DATE(endDate) - INTERVAL 6 DAY AND s.TransactionDate < DATE(endDate) + INTERVAL 1 DAY
GROUP BY e.Entity, ReportDate ORDER BY ReportDate;
