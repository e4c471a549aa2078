CREATE PROCEDURE qryRENVATECBankingTransaction_UpdateCashRecon(IN receiptNo VARCHAR(50), IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4), IN comment TEXT, IN bankingID BIGINT)
UPDATE BankingTransaction t SET t.AmountCollected = amountCollected, t.Variance = variance, t.Comment = comment WHERE t.BankingID = bankingID AND t.ReceiptNo = receiptNo;
