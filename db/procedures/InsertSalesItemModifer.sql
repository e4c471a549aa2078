DELIMITER //
CREATE PROCEDURE InsertSalesItemModifer(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN salesItemID BIGINT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountNameAdditional VARCHAR(200), IN accountNumberAdditional VARCHAR(50), IN combinedModifierSalesItemId VARCHAR(4000))
BEGIN
  INSERT INTO EntityAccSystemSalesItemModifierMapping (ExportEntityID, AccSystemID, SalesItemID, AccountName, AccountNumber, AccountNameAdditional, AccountNumberAdditional)
  VALUES (exportEntityID, accSystemID, salesItemID, accountName, accountNumber, accountNameAdditional, accountNumberAdditional);
  SET @id = LAST_INSERT_ID();
  INSERT INTO EntityAccSystemSalesItemModifierMappingDetail (EntityAccSystemSalesItemModifierMappingID, ModifierSalesItemID)
  SELECT @id, i.SalesItemID FROM SalesItem i WHERE FIND_IN_SET(i.SalesItemID, REPLACE(combinedModifierSalesItemId, ' ', '')) > 0;
  SELECT @id;
END//
DELIMITER ;
