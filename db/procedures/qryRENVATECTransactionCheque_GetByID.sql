CREATE PROCEDURE qryRENVATECTransactionCheque_GetByID(IN id BIGINT)
SELECT c.* FROM TransactionCheque c WHERE c.TransactionChequeID = id;
