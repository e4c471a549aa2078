DELIMITER //
CREATE PROCEDURE qryMMSExportEntityAccSystemAccountClass_InsertUpdate(IN exportEntityID BIGINT, IN entityID BIGINT, IN accSystemID BIGINT, IN accountClassID INT, IN accountCode VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM ExportEntityAccSystemAccountClass c WHERE c.ExportEntityID = exportEntityID AND c.EntityID = entityID AND c.AccSystemID = accSystemID AND c.AccountClassID = accountClassID) THEN
    UPDATE ExportEntityAccSystemAccountClass c SET c.AccountCode = accountCode
    WHERE c.ExportEntityID = exportEntityID AND c.EntityID = entityID AND c.AccSystemID = accSystemID AND c.AccountClassID = accountClassID;
  ELSE
    INSERT INTO ExportEntityAccSystemAccountClass (ExportEntityID, EntityID, AccSystemID, AccountClassID, AccountCode) VALUES (exportEntityID, entityID, accSystemID, accountClassID, accountCode);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
