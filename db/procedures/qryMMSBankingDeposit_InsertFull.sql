CREATE PROCEDURE qryMMSBankingDeposit_InsertFull(IN bankingID BIGINT, IN transactionDate DATETIME, IN bagNo VARCHAR(50), IN amountDeposit DECIMAL(19,4), IN autoBillAmount DECIMAL(19,4),
  IN manualCashAmount DECIMAL(19,4), IN manualCheckAmount DECIMAL(19,4), IN collected BOOLEAN, IN amountCollected DECIMAL(19,4), IN variance DECIMAL(19,4), IN hoConfirmedByUserID BIGINT,
  IN dateAuthorised DATETIME, IN lost BOOLEAN, IN receiptNo VARCHAR(50), IN excludeFromBanking BOOLEAN, IN hoWitnessedByUserID BIGINT, IN depositManagerID BIGINT, IN depositWitnessID BIGINT,
  IN bagNo2 VARCHAR(50), IN depositWitnessName VARCHAR(100), IN bankingDepositID BIGINT)
-- a deposit with all its values (an offline one's); a bankingDepositID above 0 is the ID it is given
INSERT INTO BankingDeposit (BankingDepositID, BankingID, TransactionDate, BagNo, AmountDeposit, AutoBillAmount, ManualCashAmount, ManualCheckAmount, Collected, AmountCollected, Variance,
  HOConfirmedByUserID, DateAuthorised, Lost, ReceiptNo, ExcludeFromBanking, HOWitnessedByUserID, DepositManagerID, DepositWitnessID, BagNo2, DepositWitnessName)
VALUES (NULLIF(bankingDepositID, 0), bankingID, transactionDate, bagNo, amountDeposit, autoBillAmount, manualCashAmount, manualCheckAmount, IFNULL(collected, FALSE), amountCollected, variance,
  hoConfirmedByUserID, dateAuthorised, IFNULL(lost, FALSE), receiptNo, IFNULL(excludeFromBanking, FALSE), hoWitnessedByUserID, depositManagerID, depositWitnessID, bagNo2, depositWitnessName);
