CREATE PROCEDURE GetItemIdFromTransactionARCharge(IN iTransaction_num BIGINT)
SELECT c.ItemID FROM TransactionARCharge c WHERE c.iTransaction_num = iTransaction_num;
