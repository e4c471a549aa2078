CREATE PROCEDURE qryRENVATECOffline_GetTransactionCashDeposits(IN cashupId BIGINT)
SELECT d.* FROM TransactionCashDeposit d WHERE d.TransactionCashDepositID = cashupId;
