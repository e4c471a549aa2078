CREATE PROCEDURE qryRENVATECBankingEftposRecon_Update_Authorise(IN bankingEftposReconID BIGINT, IN amountDeposit DECIMAL(19,4), IN cashOut DECIMAL(19,4), IN amountCollected DECIMAL(19,4),
  IN variance DECIMAL(19,4), IN hoConfirmedByUserID BIGINT, IN collected BOOLEAN)
UPDATE BankingEftposRecon r SET r.AmountDeposit = amountDeposit, r.CashOut = cashOut, r.AmountCollected = amountCollected, r.Variance = variance, r.HOConfirmedByUserID = hoConfirmedByUserID,
  r.Collected = collected
WHERE r.BankingEftposReconID = bankingEftposReconID;
