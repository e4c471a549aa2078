CREATE PROCEDURE qryRENVATECBankingDeposit_Update(IN bankingDepositID BIGINT, IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4), IN comment TEXT, IN bankingID BIGINT, IN alternateBagNo VARCHAR(50))
UPDATE BankingDeposit d SET d.AmountCollected = amountCollected, d.Variance = variance, d.Comment = comment, d.AlternateBagNo = alternateBagNo
WHERE d.BankingDepositID = bankingDepositID AND d.BankingID = bankingID;
