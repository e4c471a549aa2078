CREATE PROCEDURE qryRENVATECTransactionCashCountDetail_Update(IN transactionCashCountID BIGINT, IN denominationCode VARCHAR(20), IN loose INT, IN rolls INT, IN total DOUBLE)
UPDATE TransactionCashCountDetail d SET d.Loose = loose, d.Rolls = rolls, d.Total = total WHERE d.TransactionCashCountID = transactionCashCountID AND d.DenominationCode = denominationCode;
