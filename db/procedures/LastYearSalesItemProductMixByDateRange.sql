CREATE PROCEDURE LastYearSalesItemProductMixByDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the same dates a year earlier
SELECT t.SalesItemID, s.ItemCode, s.Description, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Incl_GST) AS Sales_Incl_GST, SUM(t.Sales_Excl_GST) AS Sales_Excl_GST
FROM TransactionSalesItem t JOIN SalesItem s ON s.SalesItemID = t.SalesItemID
WHERE t.EntityID = entityID AND t.TransactionTime >= DATE(startDate) - INTERVAL 1 YEAR AND t.TransactionTime < DATE(endDate) - INTERVAL 1 YEAR + INTERVAL 1 DAY
GROUP BY t.SalesItemID, s.ItemCode, s.Description ORDER BY s.ItemCode;
