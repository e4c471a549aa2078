DELIMITER //
CREATE PROCEDURE qryRENVATECBankingClose_SelectAndUpdate(IN entityId BIGINT, IN selectedDate DATETIME)
BEGIN
  -- the day's banking close, added when there is none
  IF NOT EXISTS (SELECT 1 FROM BankingClose c WHERE c.EntityID = entityId AND c.BankingDate = DATE(selectedDate)) THEN
    INSERT INTO BankingClose (EntityID, BankingDate) VALUES (entityId, DATE(selectedDate));
  END IF;
  SELECT c.* FROM BankingClose c WHERE c.EntityID = entityId AND c.BankingDate = DATE(selectedDate) ORDER BY c.BankingCloseID LIMIT 1;
END//
DELIMITER ;
