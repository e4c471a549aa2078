CREATE PROCEDURE qryMMSExportData_GetTaxZoneMappingTypes()
SELECT m.TaxZoneMappingTypeID, m.TaxZoneMappingType FROM TaxZoneMappingType m ORDER BY m.TaxZoneMappingTypeID;
