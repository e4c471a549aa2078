CREATE PROCEDURE qryMMSBankingVoucherRecon_Update_Authorise(IN bankingVoucherReconID BIGINT, IN amount DECIMAL(19,4), IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4),
  IN hoConfirmedByUserID BIGINT, IN collected BOOLEAN)
UPDATE BankingVoucherRecon r SET r.Amount = amount, r.AmountCollected = amountCollected, r.Variance = variance, r.HOConfirmedByUserID = hoConfirmedByUserID, r.Collected = collected
WHERE r.BankingVoucherReconID = bankingVoucherReconID;
