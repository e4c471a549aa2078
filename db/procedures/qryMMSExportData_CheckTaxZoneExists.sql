CREATE PROCEDURE qryMMSExportData_CheckTaxZoneExists(IN taxZoneDesc VARCHAR(200))
SELECT COUNT(*) FROM TaxZone z WHERE z.TaxZoneDesc = taxZoneDesc;
