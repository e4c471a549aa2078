CREATE PROCEDURE qryRENVATECTransactionSalesItem_ProductMixForExport(IN EntityID BIGINT, IN BusinessDay DATETIME)
SELECT t.SalesItemID, s.ItemCode, s.Description, SUM(t.Quantity) AS Quantity, SUM(t.Sales_Incl_GST) AS Sales_Incl_GST, SUM(t.Sales_Excl_GST) AS Sales_Excl_GST
FROM TransactionSalesItem t JOIN SalesItem s ON s.SalesItemID = t.SalesItemID
WHERE t.EntityID = EntityID AND t.BusinessDay = DATE(BusinessDay)
GROUP BY t.SalesItemID, s.ItemCode, s.Description ORDER BY s.ItemCode;
