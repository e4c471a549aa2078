CREATE PROCEDURE qryMMSAccountExport_DebtorsClearing(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT, IN entityList TEXT)
SELECT DATE(t.TransactionDate) AS transactionDate, SUM(COALESCE(t.TotalAmount, 0)) AS Sales_Incl_GST_EXCL, SUM(COALESCE(t.Voucher, 0)) AS Voucher,
       c.debtorAccountNumber, c.eCompanyNumber, c.eCountryCode, c.eBrandID, a.glDebtorClearingAccountNumber
FROM TransactionCustomerCharge t
JOIN (SELECT x.EntityID, MAX(CASE WHEN k.AccountClass = 'Debtor' THEN x.AccountCode END) AS debtorAccountNumber, MAX(CASE WHEN k.AccountClass = 'Company' THEN x.AccountCode END) AS eCompanyNumber, MAX(CASE WHEN k.AccountClass = 'Country' THEN x.AccountCode END) AS eCountryCode, MAX(CASE WHEN k.AccountClass = 'Brand' THEN x.AccountCode END) AS eBrandID
      FROM ExportEntityAccSystemAccountClass x JOIN AccountClass k ON k.AccountClassID = x.AccountClassID
      WHERE x.ExportEntityID = exportEntityID AND x.AccSystemID = accSystemID GROUP BY x.EntityID) c ON c.EntityID = t.EntityID
CROSS JOIN (SELECT MAX(CASE WHEN m.AccountMapping = 'DebtorClearing' THEN a.AccountNumber END) AS glDebtorClearingAccountNumber
      FROM EntityAccSystemAccountMapping a JOIN AccountMapping m ON m.AccountMappingID = a.AccountMappingID
      WHERE a.ExportEntityID = exportEntityID AND a.AccSystemID = accSystemID) a
WHERE t.TransactionDate >= startDate AND t.TransactionDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY) AND (entityID = 0 OR t.EntityID = entityID) AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(t.EntityID, REPLACE(entityList, ' ', '')))
GROUP BY t.EntityID, DATE(t.TransactionDate)
ORDER BY DATE(t.TransactionDate), t.EntityID;
