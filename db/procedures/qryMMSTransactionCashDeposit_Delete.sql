CREATE PROCEDURE qryMMSTransactionCashDeposit_Delete(IN cashDepositId BIGINT)
DELETE d FROM TransactionCashDeposit d WHERE d.TransactionCashDepositID = cashDepositId;
