CREATE PROCEDURE HO_Sales(IN fiscalYear VARCHAR(10), IN periodNo INT, IN selectedEntity TEXT, IN entityID BIGINT, IN allStores BOOLEAN)
-- each chosen store's sales and customers of the period beside the same period a year earlier; like stores only (those that traded then too) unless allStores
SELECT s.EntityID, e.Entity, SUM(IF(s.FiscalYear = fiscalYear, s.NetSales, 0)) AS NetSales, SUM(IF(s.FiscalYear = fiscalYear, s.GrossSales, 0)) AS GrossSales,
  SUM(IF(s.FiscalYear = fiscalYear, s.CustomerCount, 0)) AS Customers, SUM(IF(s.FiscalYear = fiscalYear, 0, s.NetSales)) AS LastYearNetSales
FROM TransactionSummary s LEFT JOIN Entity e ON e.EntityID = s.EntityID
WHERE s.FiscalYear IN (fiscalYear, fiscalYear - 1) AND s.PeriodNo = periodNo
  AND (s.EntityID = entityID OR LOCATE(CONCAT('&[', s.EntityID, ']'), selectedEntity) OR selectedEntity LIKE '%].Members')
GROUP BY s.EntityID, e.Entity HAVING SUM(s.FiscalYear = fiscalYear) > 0 AND (allStores OR SUM(s.FiscalYear <> fiscalYear) > 0) ORDER BY s.EntityID;
