CREATE PROCEDURE TestReport()
-- the cube's test query: each store's net sales and customers by fiscal year
SELECT s.FiscalYear, s.EntityID, SUM(s.NetSales) AS NetSales, SUM(s.CustomerCount) AS Customers
FROM TransactionSummary s GROUP BY s.FiscalYear, s.EntityID ORDER BY s.FiscalYear, s.EntityID;
