CREATE PROCEDURE GetWTDDailyDashboardReportData(IN entitiesString TEXT, IN fiscalYear VARCHAR(10), IN padLeft VARCHAR(10))
-- each chosen store's net sales and customers of each day of the period (its number padded to two digits)
SELECT e.EntityID, e.Entity AS StoreName, DATE(s.TransactionDate) AS TradingDate, SUM(s.NetSales) AS NetSales, SUM(s.CustomerCount) AS Customers
FROM TransactionSummary s JOIN Entity e ON e.EntityID = s.EntityID
WHERE LOCATE(CONCAT('&[', s.EntityID, ']'), entitiesString) AND s.FiscalYear = fiscalYear AND s.PeriodNo = CAST(padLeft AS UNSIGNED)
GROUP BY e.EntityID, e.Entity, TradingDate ORDER BY e.Entity, TradingDate;
