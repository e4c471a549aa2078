CREATE PROCEDURE qryMMSTransactionStockCountLocation_CheckCountItemExists(IN transactionStockCountLocationID BIGINT, IN locationID BIGINT, IN itemID BIGINT)
SELECT l.* FROM TransactionStockCountLocation l
WHERE l.TransactionStockCountLocationID = transactionStockCountLocationID AND EXISTS (SELECT 1 FROM TransactionStockCountLocationDetail d
  WHERE d.TransactionStockCountLocationID = l.TransactionStockCountLocationID AND d.LocationID = locationID AND d.ItemID = itemID);
