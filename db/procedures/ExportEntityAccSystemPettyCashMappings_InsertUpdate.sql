DELIMITER //
CREATE PROCEDURE ExportEntityAccSystemPettyCashMappings_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN pettyCashTypeID BIGINT, IN pettyCashSubTypeID BIGINT, IN accountNumber VARCHAR(50), IN accountName VARCHAR(200), IN accountNumberAdditional VARCHAR(50), IN accountNameAdditional VARCHAR(200))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemPettyCashMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.PettyCashTypeID = pettyCashTypeID AND m.PettyCashSubTypeID = pettyCashSubTypeID) THEN
    UPDATE EntityAccSystemPettyCashMapping m SET m.AccountNumber = accountNumber, m.AccountName = accountName, m.AccountNumberAdditional = accountNumberAdditional, m.AccountNameAdditional = accountNameAdditional WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.PettyCashTypeID = pettyCashTypeID AND m.PettyCashSubTypeID = pettyCashSubTypeID;
  ELSE
    INSERT INTO EntityAccSystemPettyCashMapping (ExportEntityID, AccSystemID, PettyCashTypeID, PettyCashSubTypeID, AccountNumber, AccountName, AccountNumberAdditional, AccountNameAdditional) VALUES (exportEntityID, accSystemID, pettyCashTypeID, pettyCashSubTypeID, accountNumber, accountName, accountNumberAdditional, accountNameAdditional);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
