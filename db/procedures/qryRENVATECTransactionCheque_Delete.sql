CREATE PROCEDURE qryRENVATECTransactionCheque_Delete(IN id BIGINT)
DELETE FROM TransactionCheque WHERE TransactionCheque.TransactionChequeID = id;
