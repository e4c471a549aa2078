DELIMITER $$
CREATE PROCEDURE qryMMSTransactionEntityFeeSummary_Insert(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN EntityFeeID BIGINT, IN Title VARCHAR(100), IN DefaultRate DECIMAL(19,4),
  IN FeeApplyObjectName VARCHAR(100), IN FeeApplyFormula VARCHAR(200), IN IsInConcession BOOLEAN, IN FeeNetTotal DECIMAL(19,4), IN FeeTax DECIMAL(19,4), IN FeeTotal DECIMAL(19,4), IN PayAmount DECIMAL(19,4))
BEGIN
  INSERT INTO TransactionEntityFeeSummary (EntityID, StartDate, EndDate, EntityFeeID, Title, DefaultRate, FeeApplyObjectName, FeeApplyFormula, IsInConcession, FeeNetTotal, FeeTax, FeeTotal, PayAmount)
  VALUES (entityID, startDate, endDate, EntityFeeID, Title, DefaultRate, FeeApplyObjectName, FeeApplyFormula, IFNULL(IsInConcession, FALSE), FeeNetTotal, FeeTax, FeeTotal, PayAmount);
  SELECT LAST_INSERT_ID();
END$$
DELIMITER ;
