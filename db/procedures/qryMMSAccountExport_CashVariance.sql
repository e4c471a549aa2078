CREATE PROCEDURE qryMMSAccountExport_CashVariance(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT, IN entityList TEXT)
SELECT DATE(v.TransactionDate) AS TransactionDate, SUM(v.Amount) AS CashVariance,
       c.eCompanyNumber, c.eCountryCode, c.eBrandID, c.eCostCenter, c.eStateCode, a.glRegisterErrorsAccountNumber, a.glCashClearingAccountNumber
FROM CashOverUnder v
JOIN ExportEntityAccSystemAccountClassCode c ON c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemID AND c.EntityID = v.EntityID
CROSS JOIN (SELECT MAX(CASE WHEN m.AccountMapping = 'RegisterErrors' THEN a.AccountNumber END) AS glRegisterErrorsAccountNumber, MAX(CASE WHEN m.AccountMapping = 'CashClearing' THEN a.AccountNumber END) AS glCashClearingAccountNumber
      FROM EntityAccSystemAccountMapping a JOIN AccountMapping m ON m.AccountMappingID = a.AccountMappingID
      WHERE a.ExportEntityID = exportEntityID AND a.AccSystemID = accSystemID) a
WHERE v.TransactionDate >= startDate AND v.TransactionDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY) AND (entityID = 0 OR v.EntityID = entityID) AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(v.EntityID, REPLACE(entityList, ' ', '')))
GROUP BY v.EntityID, DATE(v.TransactionDate)
ORDER BY DATE(v.TransactionDate), v.EntityID;
