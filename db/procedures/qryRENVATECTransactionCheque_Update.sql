CREATE PROCEDURE qryRENVATECTransactionCheque_Update(IN transactionChequeID BIGINT, IN bank VARCHAR(100), IN chequeNumber VARCHAR(50), IN totalAmount DECIMAL(19,4), IN comments VARCHAR(500))
UPDATE TransactionCheque c SET c.Bank = bank, c.ChequeNumber = chequeNumber, c.TotalAmount = totalAmount, c.Comments = comments WHERE c.TransactionChequeID = transactionChequeID;
