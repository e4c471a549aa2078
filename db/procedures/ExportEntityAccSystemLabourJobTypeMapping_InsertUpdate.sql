DELIMITER //
CREATE PROCEDURE ExportEntityAccSystemLabourJobTypeMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN jobID INT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountNameAdditional VARCHAR(200), IN accountNumberAdditional VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemLabourJobTypeMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.JobID = jobID) THEN
    UPDATE EntityAccSystemLabourJobTypeMapping m SET m.AccountName = accountName, m.AccountNumber = accountNumber, m.AccountNameAdditional = accountNameAdditional, m.AccountNumberAdditional = accountNumberAdditional WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.JobID = jobID;
  ELSE
    INSERT INTO EntityAccSystemLabourJobTypeMapping (ExportEntityID, AccSystemID, JobID, AccountName, AccountNumber, AccountNameAdditional, AccountNumberAdditional) VALUES (exportEntityID, accSystemID, jobID, accountName, accountNumber, accountNameAdditional, accountNumberAdditional);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
