DELIMITER //
CREATE PROCEDURE qryMMSBanking_CreateBasicGetBankingID(IN entityID BIGINT, IN businessDay DATETIME, IN bankingTypeID BIGINT)
BEGIN
  -- the day's banking of the type, added when there is none
  IF NOT EXISTS (SELECT 1 FROM Banking b WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(businessDay) AND b.BankingTypeID = bankingTypeID) THEN
    INSERT INTO Banking (EntityID, CreateDate, LastModified, TransactionDate, BankingTypeID) VALUES (entityID, DATE(businessDay), NOW(), DATE(businessDay), bankingTypeID);
  END IF;
  SELECT MIN(b.BankingID) FROM Banking b WHERE b.EntityID = entityID AND DATE(b.TransactionDate) = DATE(businessDay) AND b.BankingTypeID = bankingTypeID;
END//
DELIMITER ;
