CREATE PROCEDURE qryRENVATECBankingDeposit_UpdateForOffline(IN bankingDepositID BIGINT, IN bankingID BIGINT, IN transactionDate DATETIME, IN bagNo VARCHAR(50), IN amountDeposit DECIMAL(19,4),
  IN collected BOOLEAN, IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4), IN hoConfirmedByUserID BIGINT, IN hoWitnessedByUserID BIGINT, IN dateAuthorised DATETIME, IN lost BOOLEAN,
  IN receiptNo VARCHAR(50))
UPDATE BankingDeposit d SET d.BankingID = bankingID, d.TransactionDate = transactionDate, d.BagNo = bagNo, d.AmountDeposit = amountDeposit, d.Collected = collected, d.AmountCollected = amountCollected,
  d.Variance = variance, d.HOConfirmedByUserID = hoConfirmedByUserID, d.HOWitnessedByUserID = hoWitnessedByUserID, d.DateAuthorised = dateAuthorised, d.Lost = lost, d.ReceiptNo = receiptNo
WHERE d.BankingDepositID = bankingDepositID;
