CREATE PROCEDURE qryMMSTransactionSalesItem_FixUndefinedSalesItems(IN pollItemId BIGINT, IN salesItemId BIGINT, IN batchSize INT)
UPDATE TransactionSalesItem SET TransactionSalesItem.SalesItemID = salesItemId
WHERE TransactionSalesItem.PollItemID = pollItemId AND COALESCE(TransactionSalesItem.SalesItemID, 0) = 0
LIMIT batchSize;
