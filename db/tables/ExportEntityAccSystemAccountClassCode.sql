CREATE OR REPLACE VIEW ExportEntityAccSystemAccountClassCode AS
SELECT x.ExportEntityID, x.AccSystemID, x.EntityID,
       MAX(CASE WHEN k.AccountClass = 'Company' THEN x.AccountCode END) AS eCompanyNumber, MAX(CASE WHEN k.AccountClass = 'Country' THEN x.AccountCode END) AS eCountryCode,
       MAX(CASE WHEN k.AccountClass = 'Brand' THEN x.AccountCode END) AS eBrandID, MAX(CASE WHEN k.AccountClass = 'CostCentre' THEN x.AccountCode END) AS eCostCenter,
       MAX(CASE WHEN k.AccountClass = 'State' THEN x.AccountCode END) AS eStateCode, MAX(CASE WHEN k.AccountClass = 'Debtor' THEN x.AccountCode END) AS debtorAccountNumber
FROM ExportEntityAccSystemAccountClass x JOIN AccountClass k ON k.AccountClassID = x.AccountClassID
GROUP BY x.ExportEntityID, x.AccSystemID, x.EntityID;
