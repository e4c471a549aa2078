CREATE PROCEDURE qryRENVATECTransactionControlInfo_GetByTransactionID(IN systemTransactionID BIGINT)
SELECT t.* FROM TransactionControlInfo t WHERE t.SystemTransactionID = systemTransactionID ORDER BY t.TransactionControlInfoID;
