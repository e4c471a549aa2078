DELIMITER $$
CREATE PROCEDURE qryRENVATECTransactionCashCount_Insert(IN entityID BIGINT, IN total DOUBLE, IN amountToCompare DOUBLE, IN variance DOUBLE, IN registers VARCHAR(200), IN custom1 DOUBLE, IN custom2 DOUBLE,
  IN custom3 DOUBLE, IN custom4 DOUBLE, IN custom5 DOUBLE, IN custom6 DOUBLE, IN custom7 DOUBLE, IN `timeStamp` DATETIME, IN clerkName VARCHAR(100), IN used BOOLEAN, IN userID BIGINT, IN managerID BIGINT,
  IN managerAuthorisationOverride VARCHAR(100), IN varianceReason VARCHAR(500), IN custom8 DOUBLE, IN excludeTotalCustom1 BOOLEAN, IN compareAmountDetail1 DOUBLE, IN compareAmountDetail2 DOUBLE,
  IN compareAmountDetail3 DOUBLE, IN businessDay DATETIME, OUT transactionCashCountID BIGINT)
BEGIN
  INSERT INTO TransactionCashCount (EntityID, Total, AmountToCompare, Variance, Registers, Custom1, Custom2, Custom3, Custom4, Custom5, Custom6, Custom7, `TimeStamp`, ClerkName, Used, UserID, ManagerID,
    ManagerAuthorisationOverride, VarianceReason, Custom8, ExcludeTotalCustom1, CompareAmountDetail1, CompareAmountDetail2, CompareAmountDetail3, BusinessDay)
  VALUES (entityID, total, amountToCompare, variance, registers, custom1, custom2, custom3, custom4, custom5, custom6, custom7, `timeStamp`, clerkName, IFNULL(used, FALSE), userID, managerID,
    managerAuthorisationOverride, varianceReason, custom8, IFNULL(excludeTotalCustom1, FALSE), compareAmountDetail1, compareAmountDetail2, compareAmountDetail3, businessDay);
  SET transactionCashCountID = LAST_INSERT_ID();
END$$
DELIMITER ;
