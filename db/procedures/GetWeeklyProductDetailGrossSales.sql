CREATE PROCEDURE GetWeeklyProductDetailGrossSales(IN entityID BIGINT, IN endDate DATETIME)
-- the store's sales items of the seven days to endDate by sales including tax
SELECT t.SalesItemID, i.ItemCode, i.Description, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Incl_GST) AS GrossSales
FROM TransactionSalesItem t LEFT JOIN SalesItem i ON i.SalesItemID = t.SalesItemID
WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN DATE(endDate) - INTERVAL 6 DAY AND DATE(endDate)
GROUP BY t.SalesItemID, i.ItemCode, i.Description ORDER BY GrossSales DESC, i.ItemCode;
