DELIMITER //
CREATE PROCEDURE qryMMSBanking_CreateWithFinalCountInclSkims(IN entityID BIGINT, IN selectedDate DATETIME, IN periodNo INT, IN fiscalYear VARCHAR(10), IN bankingTypeID BIGINT)
BEGIN
  -- the day's banking of the type, added when there is none, its cash drops the day's final counts with their skims
  IF NOT EXISTS (SELECT 1 FROM Banking b WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(selectedDate) AND b.BankingTypeID = bankingTypeID) THEN
    INSERT INTO Banking (EntityID, CreateDate, LastModified, TransactionDate, PeriodNo, FiscalYear, BankingTypeID, CashDropsTotal)
    SELECT entityID, NOW(), NOW(), DATE(selectedDate), periodNo, fiscalYear, bankingTypeID, IFNULL(SUM(IFNULL(c.FinalDrop, 0) + IFNULL(c.Skims, 0)), 0)
    FROM BankingFloatCount c WHERE c.EntityID = entityID AND DATE(c.FloatDate) = DATE(selectedDate);
  END IF;
  SELECT b.* FROM Banking b WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(selectedDate) AND b.BankingTypeID = bankingTypeID ORDER BY b.BankingID LIMIT 1;
END//
DELIMITER ;
