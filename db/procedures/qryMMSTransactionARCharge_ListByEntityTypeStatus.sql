CREATE PROCEDURE qryMMSTransactionARCharge_ListByEntityTypeStatus(IN entityID BIGINT, IN transactionType BIGINT, IN status VARCHAR(20))
SELECT c.* FROM TransactionARCharge c WHERE c.EntityID = entityID AND c.TransactionType = transactionType AND c.Status = status ORDER BY c.TransactionDate, c.iTransaction_num;
