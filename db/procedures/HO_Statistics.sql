CREATE PROCEDURE HO_Statistics(IN fiscalYear VARCHAR(10), IN periodNo INT, IN multipleEntityIdsString TEXT, IN entityID BIGINT)
-- each chosen store's transactions, customers, net sales, discounts and average sale of the period
SELECT s.EntityID, e.Entity, COUNT(*) AS Transactions, SUM(s.CustomerCount) AS Customers, SUM(s.NetSales) AS NetSales, SUM(s.Discounts) AS Discounts, AVG(s.NetSales) AS AverageSale
FROM TransactionSummary s LEFT JOIN Entity e ON e.EntityID = s.EntityID
WHERE s.FiscalYear = fiscalYear AND s.PeriodNo = periodNo AND (s.EntityID = entityID OR LOCATE(CONCAT('&[', s.EntityID, ']'), multipleEntityIdsString))
GROUP BY s.EntityID, e.Entity ORDER BY s.EntityID;
