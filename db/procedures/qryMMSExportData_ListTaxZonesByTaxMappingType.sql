CREATE PROCEDURE qryMMSExportData_ListTaxZonesByTaxMappingType(IN taxMappingType INT)
SELECT * FROM TaxZone z WHERE z.TaxMappingTypeID = taxMappingType ORDER BY z.TaxZoneDesc, z.TaxZoneID;
