CREATE PROCEDURE qryMMSExportData_TaxZone_Insert(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN itemMappingLevel INT, IN itemMappingID BIGINT, IN taxZoneDesc VARCHAR(200), IN accountName VARCHAR(200),
  IN accountNumber VARCHAR(50), IN taxTypeID BIGINT, IN taxRate DECIMAL(19,4), IN taxMappingTypeID BIGINT)
INSERT INTO TaxZone (ExportEntityID, AccSystemID, ItemMappingLevel, ItemMappingID, TaxZoneDesc, AccountName, AccountNumber, TaxTypeID, TaxRate, TaxMappingTypeID)
VALUES (exportEntityID, accSystemID, itemMappingLevel, itemMappingID, taxZoneDesc, accountName, accountNumber, taxTypeID, taxRate, taxMappingTypeID);
