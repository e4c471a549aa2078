DELIMITER //
CREATE PROCEDURE qryMMSEntityAccSystemAccountMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN accountMappingID BIGINT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountKey3 VARCHAR(50), IN accountKey4 VARCHAR(50), IN accountKey5 VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemAccountMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.AccountMappingID = accountMappingID) THEN
    UPDATE EntityAccSystemAccountMapping m SET m.AccountName = accountName, m.AccountNumber = accountNumber, m.AccountKey3 = accountKey3, m.AccountKey4 = accountKey4, m.AccountKey5 = accountKey5
    WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.AccountMappingID = accountMappingID;
  ELSE
    INSERT INTO EntityAccSystemAccountMapping (ExportEntityID, AccSystemID, AccountMappingID, AccountName, AccountNumber, AccountKey3, AccountKey4, AccountKey5)
    VALUES (exportEntityID, accSystemID, accountMappingID, accountName, accountNumber, accountKey3, accountKey4, accountKey5);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
