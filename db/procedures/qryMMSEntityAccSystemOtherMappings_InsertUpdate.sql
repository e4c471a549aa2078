DELIMITER //
CREATE PROCEDURE qryMMSEntityAccSystemOtherMappings_InsertUpdate(IN accountMappingID BIGINT, IN accountMapping VARCHAR(100), IN accountMappingDesc VARCHAR(255))
BEGIN
  IF EXISTS (SELECT 1 FROM AccountMapping m WHERE m.AccountMappingID = accountMappingID) THEN
    UPDATE AccountMapping m SET m.AccountMapping = accountMapping, m.AccountMappingDesc = accountMappingDesc WHERE m.AccountMappingID = accountMappingID;
  ELSE
    INSERT INTO AccountMapping (AccountMappingID, AccountMapping, AccountMappingDesc) VALUES (accountMappingID, accountMapping, accountMappingDesc);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
