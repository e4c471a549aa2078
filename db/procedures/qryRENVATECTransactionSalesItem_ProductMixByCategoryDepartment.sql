CREATE PROCEDURE qryRENVATECTransactionSalesItem_ProductMixByCategoryDepartment(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- each sales item's sales of the range, with its sales category and department
SELECT t.SalesItemID, s.ItemCode, s.Description, c.ItemSalesCategoryID, c.Description AS ItemSalesCategory, d.SalesItemDeptID, d.Description AS SalesItemDept,
  SUM(t.Quantity) AS Quantity, SUM(t.Sales_Incl_GST) AS Sales_Incl_GST, SUM(t.Sales_Excl_GST) AS Sales_Excl_GST
FROM TransactionSalesItem t JOIN SalesItem s ON s.SalesItemID = t.SalesItemID
LEFT JOIN ItemSalesCategory c ON c.ItemSalesCategoryID = t.ItemSalesCategoryID LEFT JOIN SalesItemDept d ON d.SalesItemDeptID = c.SalesItemDeptID
WHERE t.EntityID = entityID AND t.TransactionTime >= DATE(startDate) AND t.TransactionTime < DATE(endDate) + INTERVAL 1 DAY
GROUP BY t.SalesItemID, s.ItemCode, s.Description, c.ItemSalesCategoryID, c.Description, d.SalesItemDeptID, d.Description
ORDER BY d.SalesItemDeptID, c.ItemSalesCategoryID, t.SalesItemID;
