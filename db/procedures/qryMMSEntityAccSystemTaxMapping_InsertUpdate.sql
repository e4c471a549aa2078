DELIMITER //
CREATE PROCEDURE qryMMSEntityAccSystemTaxMapping_InsertUpdate(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN itemMappingLevel INT, IN itemMappingID BIGINT, IN taxZoneDesc VARCHAR(200), IN accountName VARCHAR(200),
  IN accountNumber VARCHAR(50), IN taxTypeID BIGINT, IN taxRate DECIMAL(19,4), IN taxMappingTypeID BIGINT)
BEGIN
  IF EXISTS (SELECT 1 FROM TaxZone t WHERE t.ExportEntityID = exportEntityID AND t.AccSystemID = accSystemID AND t.ItemMappingLevel = itemMappingLevel AND t.ItemMappingID = itemMappingID AND t.TaxZoneDesc = taxZoneDesc AND t.TaxMappingTypeID = taxMappingTypeID) THEN
    UPDATE TaxZone t SET t.AccountName = accountName, t.AccountNumber = accountNumber, t.TaxTypeID = taxTypeID, t.TaxRate = taxRate
    WHERE t.ExportEntityID = exportEntityID AND t.AccSystemID = accSystemID AND t.ItemMappingLevel = itemMappingLevel AND t.ItemMappingID = itemMappingID AND t.TaxZoneDesc = taxZoneDesc AND t.TaxMappingTypeID = taxMappingTypeID;
  ELSE
    INSERT INTO TaxZone (ExportEntityID, AccSystemID, ItemMappingLevel, ItemMappingID, TaxZoneDesc, AccountName, AccountNumber, TaxTypeID, TaxRate, TaxMappingTypeID)
    VALUES (exportEntityID, accSystemID, itemMappingLevel, itemMappingID, taxZoneDesc, accountName, accountNumber, taxTypeID, taxRate, taxMappingTypeID);
  END IF;
  SELECT ROW_COUNT();
END//
DELIMITER ;
