CREATE PROCEDURE qryMMSAccountExport_DebtorsClearing(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT, IN entityList TEXT)
SELECT DATE(t.TransactionDate) AS transactionDate, SUM(COALESCE(t.TotalAmount, 0)) AS Sales_Incl_GST_EXCL, SUM(COALESCE(t.Voucher, 0)) AS Voucher,
       c.debtorAccountNumber, c.eCompanyNumber, c.eCountryCode, c.eBrandID, a.glDebtorClearingAccountNumber
FROM TransactionCustomerCharge t
JOIN ExportEntityAccSystemAccountClassCode c ON c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemID AND c.EntityID = t.EntityID
CROSS JOIN (SELECT MAX(CASE WHEN m.AccountMapping = 'DebtorClearing' THEN a.AccountNumber END) AS glDebtorClearingAccountNumber
      FROM EntityAccSystemAccountMapping a JOIN AccountMapping m ON m.AccountMappingID = a.AccountMappingID
      WHERE a.ExportEntityID = exportEntityID AND a.AccSystemID = accSystemID) a
WHERE t.TransactionDate >= startDate AND t.TransactionDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY) AND (entityID = 0 OR t.EntityID = entityID) AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(t.EntityID, REPLACE(entityList, ' ', '')))
GROUP BY t.EntityID, DATE(t.TransactionDate)
ORDER BY DATE(t.TransactionDate), t.EntityID;
