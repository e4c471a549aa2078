DELIMITER //
CREATE PROCEDURE InsertNewBanking(IN entityId BIGINT, IN bankingDate DATETIME, IN periodNo INT, IN fiscalYear VARCHAR(10), IN bankingTypeId BIGINT)
BEGIN
  INSERT INTO Banking (EntityID, CreateDate, LastModified, TransactionDate, PeriodNo, FiscalYear, BankingTypeID)
  VALUES (entityId, bankingDate, NOW(), bankingDate, periodNo, fiscalYear, bankingTypeId);
  SELECT LAST_INSERT_ID();
END//
DELIMITER ;
