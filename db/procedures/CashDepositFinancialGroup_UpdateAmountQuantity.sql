CREATE PROCEDURE CashDepositFinancialGroup_UpdateAmountQuantity(IN transactionCashDepositID BIGINT, IN financialGroupID SMALLINT, IN amount DECIMAL(19,4), IN `count` DOUBLE)
UPDATE TransactionCashDepositFinancial f SET f.Amount = amount, f.Quantity = `count` WHERE f.TransactionCashDepositID = transactionCashDepositID AND f.FinancialGroupID = financialGroupID;
