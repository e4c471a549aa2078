CREATE PROCEDURE qryRENVATECTransactionCheque_ListByTransactionCashDepositID(IN transactionCashDepositID BIGINT)
SELECT c.* FROM TransactionCheque c WHERE c.TransactionCashDepositID = transactionCashDepositID ORDER BY c.TransactionChequeID;
