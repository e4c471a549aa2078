CREATE PROCEDURE qryMMSAccountExport_ReconciledPettyCashForEntityList(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT, IN entityList TEXT)
SELECT p.TransactionDate AS PettyCashTransactionDate, p.ReconInvoiceNumber AS PettyCashInvoiceNumber, p.ReconGLAccountNumber AS PettyCashAccountNumber,
       p.AmountDeposit AS PettyCashTotalAmount, p.GST AS PettyCashGST,
       c.eCompanyNumber, c.eCountryCode, c.eBrandID, c.eCostCenter, c.eStateCode, a.glPettyCashGSTAccountNumber, a.glPettyCashClearingAccountNumber
FROM BankingPettyCashRecon p
JOIN ExportEntityAccSystemAccountClassCode c ON c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemID AND c.EntityID = p.EntityID
CROSS JOIN (SELECT MAX(CASE WHEN m.AccountMapping = 'PettyCashGST' THEN a.AccountNumber END) AS glPettyCashGSTAccountNumber, MAX(CASE WHEN m.AccountMapping = 'PettyCashClearing' THEN a.AccountNumber END) AS glPettyCashClearingAccountNumber
      FROM EntityAccSystemAccountMapping a JOIN AccountMapping m ON m.AccountMappingID = a.AccountMappingID
      WHERE a.ExportEntityID = exportEntityID AND a.AccSystemID = accSystemID) a
WHERE p.HOConfirmedByUserID IS NOT NULL AND p.TransactionDate >= startDate AND p.TransactionDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY) AND (entityID = 0 OR p.EntityID = entityID) AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(p.EntityID, REPLACE(entityList, ' ', '')))
ORDER BY p.TransactionDate, p.EntityID, p.BankingPettyCashReconID;
