CREATE PROCEDURE GetWeeklyProductDetail(IN entityID BIGINT, IN endDate DATETIME)
-- the store's items sold and sales (without and with tax) of the seven days to endDate by item sales category
SELECT c.ItemSalesCategory AS Category, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Excl_GST) AS NetSales, SUM(t.Sales_Incl_GST) AS GrossSales
FROM TransactionSalesItem t JOIN ItemSalesCategory c ON c.ItemSalesCategoryID = t.ItemSalesCategoryID
WHERE t.EntityID = entityID AND t.BusinessDay BETWEEN DATE(endDate) - INTERVAL 6 DAY AND DATE(endDate)
GROUP BY c.ItemSalesCategoryID, c.ItemSalesCategory ORDER BY c.SortCode, c.ItemSalesCategory;
