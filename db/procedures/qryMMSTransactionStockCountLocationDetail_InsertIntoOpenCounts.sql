CREATE PROCEDURE qryMMSTransactionStockCountLocationDetail_InsertIntoOpenCounts(IN entityIds TEXT, IN itemIds TEXT)
INSERT INTO TransactionStockCountLocationDetail (TransactionStockCountLocationID, ItemID, CreateDate)
SELECT l.TransactionStockCountLocationID, i.ItemID, NOW()
FROM TransactionStockCountLocation l
JOIN JSON_TABLE(CONCAT('[', itemIds, ']'), '$[*]' COLUMNS (ItemID BIGINT PATH '$')) AS i
WHERE l.Status <> 'Applied' AND FIND_IN_SET(l.EntityID, entityIds)
  AND NOT EXISTS (SELECT 1 FROM TransactionStockCountLocationDetail d WHERE d.TransactionStockCountLocationID = l.TransactionStockCountLocationID AND d.ItemID = i.ItemID);
