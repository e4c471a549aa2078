CREATE PROCEDURE qryRENVATECTransactionCashCountDetail_Select(IN transactionCashCountID BIGINT)
SELECT d.DenominationCode, d.Loose, d.Rolls, d.Total FROM TransactionCashCountDetail d WHERE d.TransactionCashCountID = transactionCashCountID ORDER BY d.TransactionCashCountDetailID;
