DELIMITER //
CREATE PROCEDURE qryMMSEntityAccSystemSalesItemMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN salesItemMappingID BIGINT, IN salesItemCategoryID BIGINT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountNameAdditional VARCHAR(200), IN accountNumberAdditional VARCHAR(50))
BEGIN
  IF EXISTS (SELECT 1 FROM EntityAccSystemSalesItemMapping m WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.SalesItemMappingID = salesItemMappingID AND m.SalesItemCategoryID = salesItemCategoryID) THEN
    UPDATE EntityAccSystemSalesItemMapping m SET m.AccountName = accountName, m.AccountNumber = accountNumber, m.AccountNameAdditional = accountNameAdditional, m.AccountNumberAdditional = accountNumberAdditional WHERE m.ExportEntityID = exportEntityID AND m.AccSystemID = accSystemID AND m.SalesItemMappingID = salesItemMappingID AND m.SalesItemCategoryID = salesItemCategoryID;
  ELSE
    INSERT INTO EntityAccSystemSalesItemMapping (ExportEntityID, AccSystemID, SalesItemMappingID, SalesItemCategoryID, AccountName, AccountNumber, AccountNameAdditional, AccountNumberAdditional) VALUES (exportEntityID, accSystemID, salesItemMappingID, salesItemCategoryID, accountName, accountNumber, accountNameAdditional, accountNumberAdditional);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
