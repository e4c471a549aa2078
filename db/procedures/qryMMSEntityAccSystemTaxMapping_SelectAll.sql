CREATE PROCEDURE qryMMSEntityAccSystemTaxMapping_SelectAll(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN itemMappingLevel INT, IN taxMappingType INT, IN taxZoneDesc VARCHAR(200))
SELECT t.* FROM TaxZone t WHERE t.ExportEntityID = exportEntityID AND t.AccSystemID = accSystemID AND t.ItemMappingLevel = itemMappingLevel AND (t.TaxMappingTypeID & taxMappingType) <> 0 AND t.TaxZoneDesc = taxZoneDesc
ORDER BY t.ItemMappingID;
