CREATE PROCEDURE qryRENVATECBankingEftposRecon_Update(IN bankingEftposReconID BIGINT, IN amountDeposit DECIMAL(19,4), IN cashOut DECIMAL(19,4), IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4))
UPDATE BankingEftposRecon r SET r.AmountDeposit = amountDeposit, r.CashOut = cashOut, r.AmountCollected = amountCollected, r.Variance = variance
WHERE r.BankingEftposReconID = bankingEftposReconID;
