CREATE PROCEDURE qryMMSBankingVoucherRecon_Update(IN bankingVoucherReconID BIGINT, IN amount DECIMAL(19,4), IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4))
UPDATE BankingVoucherRecon r SET r.Amount = amount, r.AmountCollected = amountCollected, r.Variance = variance WHERE r.BankingVoucherReconID = bankingVoucherReconID;
