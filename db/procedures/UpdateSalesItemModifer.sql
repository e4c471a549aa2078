DELIMITER //
CREATE PROCEDURE UpdateSalesItemModifer(IN entityAccSystemSalesItemModifierMappingID BIGINT, IN exportEntityID BIGINT, IN accSystemID BIGINT, IN salesItemID BIGINT, IN accountName VARCHAR(200), IN accountNumber VARCHAR(50), IN accountNameAdditional VARCHAR(200), IN accountNumberAdditional VARCHAR(50), IN combinedId VARCHAR(4000))
BEGIN
  UPDATE EntityAccSystemSalesItemModifierMapping m SET m.ExportEntityID = exportEntityID, m.AccSystemID = accSystemID, m.SalesItemID = salesItemID, m.AccountName = accountName, m.AccountNumber = accountNumber,
    m.AccountNameAdditional = accountNameAdditional, m.AccountNumberAdditional = accountNumberAdditional
  WHERE m.EntityAccSystemSalesItemModifierMappingID = entityAccSystemSalesItemModifierMappingID;
  IF combinedId <> '' THEN
    DELETE d FROM EntityAccSystemSalesItemModifierMappingDetail d WHERE d.EntityAccSystemSalesItemModifierMappingID = entityAccSystemSalesItemModifierMappingID;
    INSERT INTO EntityAccSystemSalesItemModifierMappingDetail (EntityAccSystemSalesItemModifierMappingID, ModifierSalesItemID)
    SELECT entityAccSystemSalesItemModifierMappingID, i.SalesItemID FROM SalesItem i WHERE FIND_IN_SET(i.SalesItemID, REPLACE(combinedId, ' ', '')) > 0;
  END IF;
END//
DELIMITER ;
