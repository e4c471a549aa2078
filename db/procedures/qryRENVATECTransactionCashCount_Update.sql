CREATE PROCEDURE qryRENVATECTransactionCashCount_Update(IN entityID BIGINT, IN total DOUBLE, IN amountToCompare DOUBLE, IN variance DOUBLE, IN registers DOUBLE, IN custom1 DOUBLE, IN custom2 DOUBLE,
  IN custom3 DECIMAL(19,4), IN custom4 DECIMAL(19,4), IN custom5 DECIMAL(19,4), IN custom6 DECIMAL(19,4), IN custom7 DECIMAL(19,4), IN custom8 DECIMAL(19,4), IN excludeTotalCustom1 DECIMAL(19,4),
  IN compareAmountDetail1 DECIMAL(19,4), IN compareAmountDetail2 DECIMAL(19,4), IN compareAmountDetail3 DECIMAL(19,4), IN `timeStamp` DATETIME, IN transactionCashCountID BIGINT)
UPDATE TransactionCashCount c SET c.EntityID = entityID, c.Total = total, c.AmountToCompare = amountToCompare, c.Variance = variance, c.Registers = registers, c.Custom1 = custom1, c.Custom2 = custom2,
  c.Custom3 = custom3, c.Custom4 = custom4, c.Custom5 = custom5, c.Custom6 = custom6, c.Custom7 = custom7, c.Custom8 = custom8, c.ExcludeTotalCustom1 = (excludeTotalCustom1 <> 0),
  c.CompareAmountDetail1 = compareAmountDetail1, c.CompareAmountDetail2 = compareAmountDetail2, c.CompareAmountDetail3 = compareAmountDetail3, c.`TimeStamp` = `timeStamp`
WHERE c.TransactionCashCountID = transactionCashCountID;
