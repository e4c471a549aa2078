CREATE PROCEDURE ArtsTransactionSalesItem_GetPosSalesItemByEntityIDTransactionSummaryID(IN transactionSummaryId BIGINT, IN entityId BIGINT, IN transactionDate DATETIME, IN exportEntityID BIGINT, IN accSystemID BIGINT)
SELECT i.TransactionSalesItemID, i.SalesItemID, s.ItemCode, s.Description, i.Quantity, i.Sales_Incl_GST, i.Sales_Excl_GST, i.InOutDel, i.SequenceNo,
       (SELECT MAX(m.AccountNumber) FROM EntityAccSystemSalesItemMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.SalesItemCategoryID = s.SalesCategoryID) AS AccountNumber
FROM TransactionSalesItem i LEFT JOIN SalesItem s ON s.SalesItemID = i.SalesItemID
WHERE i.EntityID = entityId AND i.POSTransactionID = transactionSummaryId AND i.TransactionTime >= DATE(transactionDate) AND i.TransactionTime < DATE(transactionDate) + INTERVAL 1 DAY
ORDER BY i.SequenceNo, i.TransactionSalesItemID;
