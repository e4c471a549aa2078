CREATE PROCEDURE qryRENVATECBankingEftposRecon_AuthoriseByBankingCloseId(IN bankingCloseID BIGINT, IN hoConfirmedByUserID BIGINT, IN collected BOOLEAN, IN amountCollected DECIMAL(19,4))
-- every card line of the close is confirmed; a line not yet collected takes the amount given
UPDATE BankingEftposRecon r SET r.HOConfirmedByUserID = hoConfirmedByUserID, r.Collected = collected,
  r.AmountCollected = IF(r.AmountCollected = 0, amountCollected, r.AmountCollected), r.Variance = IF(r.AmountCollected = 0, amountCollected, r.AmountCollected) - r.AmountDeposit
WHERE r.BankingCloseID = bankingCloseID;
