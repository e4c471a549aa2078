CREATE PROCEDURE qryRENVATECBankingDeposit_UpdateBankingDeposit(IN bankingDepositID BIGINT, IN transactionDate DATETIME, IN bagNo VARCHAR(50), IN amountDeposit DECIMAL(19,4),
  IN autoBillAmount DECIMAL(19,4), IN manualCashAmount DECIMAL(19,4), IN manualCheckAmount DECIMAL(19,4), IN excludeFromBanking BOOLEAN, IN managerUserID BIGINT, IN witnessUserID BIGINT,
  IN depositWitnessName VARCHAR(100))
UPDATE BankingDeposit d SET d.TransactionDate = transactionDate, d.BagNo = bagNo, d.AmountDeposit = amountDeposit, d.AutoBillAmount = autoBillAmount, d.ManualCashAmount = manualCashAmount,
  d.ManualCheckAmount = manualCheckAmount, d.ExcludeFromBanking = excludeFromBanking, d.DepositManagerID = managerUserID, d.DepositWitnessID = witnessUserID, d.DepositWitnessName = depositWitnessName
WHERE d.BankingDepositID = bankingDepositID;
