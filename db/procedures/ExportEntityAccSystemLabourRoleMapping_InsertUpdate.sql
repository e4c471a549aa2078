DELIMITER //
CREATE PROCEDURE ExportEntityAccSystemLabourRoleMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN roleID BIGINT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountNameAdditional VARCHAR(200), IN accountNumberAdditional VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemLabourRoleMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.RoleID = roleID) THEN
    UPDATE EntityAccSystemLabourRoleMapping m SET m.AccountName = accountName, m.AccountNumber = accountNumber, m.AccountNameAdditional = accountNameAdditional, m.AccountNumberAdditional = accountNumberAdditional WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.RoleID = roleID;
  ELSE
    INSERT INTO EntityAccSystemLabourRoleMapping (ExportEntityID, AccSystemID, RoleID, AccountName, AccountNumber, AccountNameAdditional, AccountNumberAdditional) VALUES (exportEntityID, accSystemID, roleID, accountName, accountNumber, accountNameAdditional, accountNumberAdditional);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
