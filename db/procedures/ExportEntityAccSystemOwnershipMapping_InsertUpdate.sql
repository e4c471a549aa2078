DELIMITER //
CREATE PROCEDURE ExportEntityAccSystemOwnershipMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN entityOwnershipID BIGINT, IN accountNumber VARCHAR(50), IN accountName VARCHAR(200), IN accountNumberAdditional VARCHAR(50), IN accountNameAdditional VARCHAR(200))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemOwnershipMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.EntityOwnershipID = entityOwnershipID) THEN
    UPDATE EntityAccSystemOwnershipMapping m SET m.AccountNumber = accountNumber, m.AccountName = accountName, m.AccountNumberAdditional = accountNumberAdditional, m.AccountNameAdditional = accountNameAdditional WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.EntityOwnershipID = entityOwnershipID;
  ELSE
    INSERT INTO EntityAccSystemOwnershipMapping (ExportEntityID, AccSystemID, EntityOwnershipID, AccountNumber, AccountName, AccountNumberAdditional, AccountNameAdditional) VALUES (exportEntityID, accSystemID, entityOwnershipID, accountNumber, accountName, accountNumberAdditional, accountNameAdditional);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
