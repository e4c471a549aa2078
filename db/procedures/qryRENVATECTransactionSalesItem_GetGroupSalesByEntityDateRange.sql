CREATE PROCEDURE qryRENVATECTransactionSalesItem_GetGroupSalesByEntityDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
-- the store's sales of the range by sales item group
SELECT s.GroupID, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Incl_GST) AS Sales_Incl_GST, SUM(t.Sales_Excl_GST) AS Sales_Excl_GST
FROM TransactionSalesItem t JOIN SalesItem s ON s.SalesItemID = t.SalesItemID
WHERE t.EntityID = entityID AND t.TransactionTime >= DATE(startDate) AND t.TransactionTime < DATE(endDate) + INTERVAL 1 DAY
GROUP BY s.GroupID ORDER BY s.GroupID;
