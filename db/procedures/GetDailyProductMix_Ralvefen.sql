CREATE PROCEDURE GetDailyProductMix_Ralvefen(IN entityID BIGINT, IN reportDate DATETIME)
-- the store's items sold and sales (with and without tax) of the day by item sales category (RowHeading)
SELECT c.ItemSalesCategory AS RowHeading, DATE(reportDate) AS ReportDate, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Incl_GST) AS Sales, SUM(t.Sales_Excl_GST) AS SalesNet
FROM TransactionSalesItem t JOIN ItemSalesCategory c ON c.ItemSalesCategoryID = t.ItemSalesCategoryID
WHERE t.EntityID = entityID AND t.TransactionTime >= DATE(reportDate) AND t.TransactionTime < DATE(reportDate) + INTERVAL 1 DAY
GROUP BY c.ItemSalesCategoryID, c.ItemSalesCategory ORDER BY c.SortCode, c.ItemSalesCategory;
