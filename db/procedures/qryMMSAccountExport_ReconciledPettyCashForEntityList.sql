CREATE PROCEDURE qryMMSAccountExport_ReconciledPettyCashForEntityList(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT, IN entityList TEXT)
SELECT p.TransactionDate AS PettyCashTransactionDate, p.ReconInvoiceNumber AS PettyCashInvoiceNumber, p.ReconGLAccountNumber AS PettyCashAccountNumber,
       p.AmountDeposit AS PettyCashTotalAmount, p.GST AS PettyCashGST,
       c.eCompanyNumber, c.eCountryCode, c.eBrandID, c.eCostCenter, c.eStateCode, a.glPettyCashGSTAccountNumber, a.glPettyCashClearingAccountNumber
FROM BankingPettyCashRecon p
JOIN ExportEntityAccSystemAccountClass c ON c.EntityID = p.EntityID AND c.ExportEntityID = exportEntityID AND c.AccSystemID = accSystemID
JOIN ExportEntityAccSystem a ON a.ExportEntityID = c.ExportEntityID AND a.AccSystemID = c.AccSystemID
WHERE p.HOConfirmedByUserID IS NOT NULL AND p.TransactionDate >= startDate AND p.TransactionDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
  AND (entityID = 0 OR p.EntityID = entityID) AND (COALESCE(entityList, '') = '' OR FIND_IN_SET(p.EntityID, REPLACE(entityList, ' ', '')))
ORDER BY p.TransactionDate, p.EntityID, p.BankingPettyCashReconID;
