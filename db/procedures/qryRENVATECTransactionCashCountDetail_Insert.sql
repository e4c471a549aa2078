CREATE PROCEDURE qryRENVATECTransactionCashCountDetail_Insert(IN transactionCashCountID BIGINT, IN denominationCode VARCHAR(20), IN loose INT, IN rolls INT, IN total DOUBLE)
INSERT INTO TransactionCashCountDetail (TransactionCashCountID, DenominationCode, Loose, Rolls, Total) VALUES (transactionCashCountID, denominationCode, loose, rolls, total);
