DELIMITER //
CREATE PROCEDURE qryMMSBankingDeposit_Insert(IN bankingID BIGINT, IN transactionDate DATETIME, IN bagNo VARCHAR(50), IN amountDeposit DECIMAL(19,4), IN autoBillAmount DECIMAL(19,4),
  IN manualCashAmount DECIMAL(19,4), IN manualCheckAmount DECIMAL(19,4), IN achAmount DECIMAL(19,4), IN excludeFromBanking BOOLEAN, IN managerUserId BIGINT, IN witnessUserID BIGINT,
  IN depositWitnessName VARCHAR(100), IN isSmartSafe BOOLEAN, OUT bankingDepositID BIGINT)
BEGIN
  INSERT INTO BankingDeposit (BankingID, TransactionDate, BagNo, AmountDeposit, AutoBillAmount, ManualCashAmount, ManualCheckAmount, AchAmount, ExcludeFromBanking, DepositManagerID,
    DepositWitnessID, DepositWitnessName, IsSmartSafe)
  VALUES (bankingID, transactionDate, bagNo, amountDeposit, autoBillAmount, manualCashAmount, manualCheckAmount, achAmount, excludeFromBanking, managerUserId, witnessUserID,
    depositWitnessName, isSmartSafe);
  SET bankingDepositID = LAST_INSERT_ID();
END//
DELIMITER ;
