DELIMITER //
CREATE PROCEDURE qryRENVATECBankingFloatCount_Select(IN entityID BIGINT, IN selectedDate DATETIME, IN bankingTypeID INT, IN `create` BOOLEAN)
BEGIN
  -- the day's float count of the banking type; with create, one is added when there is none
  IF `create` AND NOT EXISTS (SELECT 1 FROM BankingFloatCount f WHERE f.EntityID = entityID AND DATE(f.FloatDate) = DATE(selectedDate) AND f.BankingTypeID = bankingTypeID) THEN
    INSERT INTO BankingFloatCount (EntityID, FloatDate, BankingTypeID) VALUES (entityID, DATE(selectedDate), bankingTypeID);
  END IF;
  SELECT f.* FROM BankingFloatCount f WHERE f.EntityID = entityID AND DATE(f.FloatDate) = DATE(selectedDate) AND f.BankingTypeID = bankingTypeID ORDER BY f.FloatCountID;
END//
DELIMITER ;
