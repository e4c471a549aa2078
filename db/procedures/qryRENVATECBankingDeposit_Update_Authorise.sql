CREATE PROCEDURE qryRENVATECBankingDeposit_Update_Authorise(IN bankingDepositID BIGINT, IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4), IN comment TEXT, IN collected BOOLEAN,
  IN lost BOOLEAN, IN dateAuthorised DATETIME, IN rcptNo VARCHAR(50), IN hOConfirmedByUserID BIGINT, IN bankingID BIGINT, IN witnessUserID BIGINT, IN alternateBagNo VARCHAR(50))
UPDATE BankingDeposit d SET d.AmountCollected = amountCollected, d.Variance = variance, d.Comment = comment, d.Collected = collected, d.Lost = lost, d.DateAuthorised = dateAuthorised,
  d.ReceiptNo = rcptNo, d.HOConfirmedByUserID = hOConfirmedByUserID, d.HOWitnessedByUserID = witnessUserID, d.AlternateBagNo = alternateBagNo
WHERE d.BankingDepositID = bankingDepositID AND d.BankingID = bankingID;
