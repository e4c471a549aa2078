CREATE PROCEDURE qryRENVATECBankingTransaction_Update(IN receiptNo VARCHAR(50), IN confirmedByName VARCHAR(100), IN confirmedByUserID BIGINT, IN amountConfirmed DECIMAL(19,4),
  IN actualDeposit DECIMAL(19,4), IN comment TEXT, IN emailSent BOOLEAN, IN bankingId BIGINT, IN bankingTransactionID BIGINT)
UPDATE BankingTransaction t SET t.ReceiptNo = receiptNo, t.ConfirmedByName = confirmedByName, t.ConfirmedByUserID = confirmedByUserID, t.AmountConfirmed = amountConfirmed,
  t.ActualDeposit = actualDeposit, t.Comment = comment, t.EmailSent = emailSent
WHERE t.BankingTransactionID = bankingTransactionID AND t.BankingID = bankingId;
