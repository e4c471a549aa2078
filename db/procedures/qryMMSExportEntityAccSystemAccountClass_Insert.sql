DELIMITER //
CREATE PROCEDURE qryMMSExportEntityAccSystemAccountClass_Insert(IN exportEntityID BIGINT, IN entityID BIGINT, IN accSystemID BIGINT, IN accountClassID INT, IN accountCode VARCHAR(50))
BEGIN
  INSERT INTO ExportEntityAccSystemAccountClass (ExportEntityID, EntityID, AccSystemID, AccountClassID, AccountCode) VALUES (exportEntityID, entityID, accSystemID, accountClassID, accountCode);
  SELECT ROW_COUNT();
END//
DELIMITER ;
