CREATE PROCEDURE qryMMSPettyCash_SelectById(IN transactionpettyCashId BIGINT)
SELECT p.* FROM TransactionPettyCash p WHERE p.TransactionpettyCashId = transactionpettyCashId;
