CREATE PROCEDURE qryMMSExportData_ListTaxZonesByTaxType(IN commaSeperatedAttributeDefinitonIDs TEXT)
SELECT * FROM TaxZone z WHERE FIND_IN_SET(z.TaxTypeID, REPLACE(commaSeperatedAttributeDefinitonIDs, ' ', '')) > 0 ORDER BY z.TaxZoneDesc, z.TaxZoneID;
