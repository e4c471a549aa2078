CREATE PROCEDURE qryRENVATECTransactionCashCount_UpdateForOffline(IN entityID BIGINT, IN total DOUBLE, IN amountToCompare DOUBLE, IN variance DOUBLE, IN registers VARCHAR(200), IN custom1 DOUBLE,
  IN custom2 DOUBLE, IN `timeStamp` DATETIME, IN clerkName VARCHAR(100), IN used BOOLEAN, IN userID BIGINT, IN managerID BIGINT, IN custom3 DOUBLE, IN custom4 DOUBLE, IN custom5 DOUBLE,
  IN custom6 DOUBLE, IN custom7 DOUBLE, IN custom8 DOUBLE, IN excludeTotalCustom1 BOOLEAN, IN compareAmountDetail1 DOUBLE, IN compareAmountDetail2 DOUBLE, IN compareAmountDetail3 DOUBLE,
  IN transactionCashCountID BIGINT)
UPDATE TransactionCashCount c SET c.EntityID = entityID, c.Total = total, c.AmountToCompare = amountToCompare, c.Variance = variance, c.Registers = registers, c.Custom1 = custom1, c.Custom2 = custom2,
  c.`TimeStamp` = `timeStamp`, c.ClerkName = clerkName, c.Used = used, c.UserID = userID, c.ManagerID = managerID, c.Custom3 = custom3, c.Custom4 = custom4, c.Custom5 = custom5, c.Custom6 = custom6,
  c.Custom7 = custom7, c.Custom8 = custom8, c.ExcludeTotalCustom1 = excludeTotalCustom1, c.CompareAmountDetail1 = compareAmountDetail1, c.CompareAmountDetail2 = compareAmountDetail2,
  c.CompareAmountDetail3 = compareAmountDetail3
WHERE c.TransactionCashCountID = transactionCashCountID;
