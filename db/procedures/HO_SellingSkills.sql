CREATE PROCEDURE HO_SellingSkills(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT, IN entityID BIGINT)
-- each chosen store's items sold per customer and sales per customer for the period
SELECT s.EntityID, s.Customers, COALESCE(i.Items, 0) AS Items, COALESCE(i.Items, 0) / NULLIF(s.Customers, 0) AS ItemsPerCustomer, s.NetSales / NULLIF(s.Customers, 0) AS SalesPerCustomer
FROM (SELECT t.EntityID, SUM(t.CustomerCount) AS Customers, SUM(t.NetSales) AS NetSales FROM TransactionSummary t
    WHERE t.FiscalYear = fiscalYear AND t.PeriodNo = periodNo AND (t.EntityID = entityID OR LOCATE(CONCAT('&[', t.EntityID, ']'), selectedEntity)) GROUP BY t.EntityID) s
  LEFT JOIN (SELECT q.EntityID, SUM(q.Quantity) AS Items FROM TransactionSalesItem q WHERE q.FiscalYear = fiscalYear AND q.PeriodNo = periodNo GROUP BY q.EntityID) i ON i.EntityID = s.EntityID
ORDER BY s.EntityID;
