CREATE PROCEDURE qryMMSAccountExport_CashVariance(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT, IN entityList TEXT)
SELECT DATE(v.TransactionDate) AS TransactionDate, SUM(v.Amount) AS CashVariance,
       c.eCompanyNumber, c.eCountryCode, c.eBrandID, c.eCostCenter, c.eStateCode, a.glRegisterErrorsAccountNumber, a.glCashClearingAccountNumber
FROM CashOverUnder v
JOIN (SELECT x.EntityID, MAX(CASE WHEN k.AccountClass = 'Company' THEN x.AccountCode END) AS eCompanyNumber, MAX(CASE WHEN k.AccountClass = 'Country' THEN x.AccountCode END) AS eCountryCode, MAX(CASE WHEN k.AccountClass = 'Brand' THEN x.AccountCode END) AS eBrandID, MAX(CASE WHEN k.AccountClass = 'CostCentre' THEN x.AccountCode END) AS eCostCenter, MAX(CASE WHEN k.AccountClass = 'State' THEN x.AccountCode END) AS eStateCode
      FROM ExportEntityAccSystemAccountClass x JOIN AccountClass k ON k.AccountClassID = x.AccountClassID
      WHERE x.ExportEntityID = exportEntityID AND x.AccSystemID = accSystemID GROUP BY x.EntityID) c ON c.EntityID = v.EntityID
CROSS JOIN (SELECT MAX(CASE WHEN m.AccountMapping = 'RegisterErrors' THEN a.AccountNumber END) AS glRegisterErrorsAccountNumber, MAX(CASE WHEN m.AccountMapping = 'CashClearing' THEN a.AccountNumber END) AS glCashClearingAccountNumber
      FROM EntityAccSystemAccountMapping a JOIN AccountMapping m ON m.AccountMappingID = a.AccountMappingID
      WHERE a.ExportEntityID = exportEntityID AND a.AccSystemID = accSystemID) a
WHERE v.TransactionDate >= startDate AND v.TransactionDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY) AND (entityID = 0 OR v.EntityID = entityID) AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(v.EntityID, REPLACE(entityList, ' ', '')))
GROUP BY v.EntityID, DATE(v.TransactionDate)
ORDER BY DATE(v.TransactionDate), v.EntityID;
