CREATE PROCEDURE qryRENVATECTransactionCheque_GetTotalByTransactionCashDepositID(IN transactionCashDepositID BIGINT)
SELECT IFNULL(SUM(c.TotalAmount), 0) AS TotalAmount, COUNT(*) AS ChequeCount FROM TransactionCheque c WHERE c.TransactionCashDepositID = transactionCashDepositID;
