CREATE PROCEDURE qryMMSTransactionCashDeposit_SelectByID(IN transactionCashDepositId BIGINT)
SELECT d.* FROM TransactionCashDeposit d WHERE d.TransactionCashDepositID = transactionCashDepositId;
