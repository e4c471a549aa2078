CREATE PROCEDURE qryRENVATECBankingTransaction_UpdateCashRecon_Authorise(IN receiptNo VARCHAR(50), IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4), IN comment TEXT,
  IN collected BOOLEAN, IN hOConfirmedByUserID BIGINT, IN bankingID BIGINT)
UPDATE BankingTransaction t SET t.AmountCollected = amountCollected, t.Variance = variance, t.Comment = comment, t.Collected = collected, t.HOConfirmedByUserID = hOConfirmedByUserID
WHERE t.BankingID = bankingID AND t.ReceiptNo = receiptNo;
