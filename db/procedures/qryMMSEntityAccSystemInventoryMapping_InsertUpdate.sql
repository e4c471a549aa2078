DELIMITER //
CREATE PROCEDURE qryMMSEntityAccSystemInventoryMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN inventoryMappingID BIGINT, IN inventoryCategoryID BIGINT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountNameAdditional VARCHAR(200), IN accountNumberAdditional VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemInventoryMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.InventoryMappingID = inventoryMappingID AND m.InventoryCategoryID = inventoryCategoryID) THEN
    UPDATE EntityAccSystemInventoryMapping m SET m.AccountName = accountName, m.AccountNumber = accountNumber, m.AccountNameAdditional = accountNameAdditional, m.AccountNumberAdditional = accountNumberAdditional WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.InventoryMappingID = inventoryMappingID AND m.InventoryCategoryID = inventoryCategoryID;
  ELSE
    INSERT INTO EntityAccSystemInventoryMapping (ExportEntityID, AccSystemID, InventoryMappingID, InventoryCategoryID, AccountName, AccountNumber, AccountNameAdditional, AccountNumberAdditional) VALUES (exportEntityID, accSystemID, inventoryMappingID, inventoryCategoryID, accountName, accountNumber, accountNameAdditional, accountNumberAdditional);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
