CREATE PROCEDURE qryMMSExportData_TaxZone_Update(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN itemMappingLevel INT, IN itemMappingID BIGINT, IN taxZoneDesc VARCHAR(200), IN accountName VARCHAR(200),
  IN accountNumber VARCHAR(50), IN taxTypeID BIGINT, IN taxRate DECIMAL(19,4), IN taxMappingTypeID BIGINT)
-- the zone of an export entity's mapped item, tax type and mapping type takes the new description, account and rate
UPDATE TaxZone z SET z.TaxZoneDesc = taxZoneDesc, z.AccountName = accountName, z.AccountNumber = accountNumber, z.TaxRate = taxRate
WHERE z.ExportEntityID = exportEntityID AND z.AccSystemID = accSystemID AND z.ItemMappingLevel = itemMappingLevel AND z.ItemMappingID = itemMappingID AND z.TaxTypeID = taxTypeID AND z.TaxMappingTypeID = taxMappingTypeID;
