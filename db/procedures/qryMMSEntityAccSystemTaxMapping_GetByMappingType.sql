CREATE PROCEDURE qryMMSEntityAccSystemTaxMapping_GetByMappingType(IN itemMappingLevel INT, IN itemMappingType INT)
SELECT DISTINCT t.TaxZoneDesc, t.TaxMappingTypeID FROM TaxZone t WHERE t.ItemMappingLevel = itemMappingLevel AND (t.TaxMappingTypeID & itemMappingType) <> 0 ORDER BY t.TaxZoneDesc;
