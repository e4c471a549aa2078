CREATE PROCEDURE qryRENVATECBankingDeposit_Insert(IN bankingID BIGINT, IN transactionDate DATETIME, IN bagNo VARCHAR(50), IN amountDeposit DECIMAL(19,4), IN autoBillAmount DECIMAL(19,4),
  IN manualCashAmount DECIMAL(19,4), IN manualCheckAmount DECIMAL(19,4), IN validCashDiffPerformedOnBankingDepositIDs DECIMAL(19,4), IN excludeFromBanking BOOLEAN, IN managerUserID BIGINT,
  IN witnessUserID BIGINT, IN depositWitnessName VARCHAR(100), IN value13 BOOLEAN, IN bankingDepositID BIGINT)
-- value13 is the smart-safe flag (qryMMSBankingDeposit_Insert's isSmartSafe); a bankingDepositID above 0 is the ID the deposit is given
INSERT INTO BankingDeposit (BankingDepositID, BankingID, TransactionDate, BagNo, AmountDeposit, AutoBillAmount, ManualCashAmount, ManualCheckAmount, ValidCashDiffPerformedOnBankingDepositIDs,
  ExcludeFromBanking, DepositManagerID, DepositWitnessID, DepositWitnessName, IsSmartSafe)
VALUES (NULLIF(bankingDepositID, 0), bankingID, transactionDate, bagNo, amountDeposit, autoBillAmount, manualCashAmount, manualCheckAmount, validCashDiffPerformedOnBankingDepositIDs,
  excludeFromBanking, managerUserID, witnessUserID, depositWitnessName, value13);
