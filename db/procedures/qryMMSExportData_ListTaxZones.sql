CREATE PROCEDURE qryMMSExportData_ListTaxZones()
SELECT * FROM TaxZone ORDER BY TaxZoneDesc, TaxZoneID;
