CREATE PROCEDURE qryMMSAccountExport_FranchiseeTransfer(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT)
SELECT t.ReceiveDate AS receiveDate, (SELECT COALESCE(SUM(d.TransferCost), 0) FROM TransactionTransferDetail d WHERE d.TransactionTransferID = t.TransactionTransferID) AS TransferCost,
       f.eCompanyNumber AS from_eCompanyNumber, f.eCountryCode AS from_eCountryCode, f.eBrandID AS from_eBrandID, f.eCostCenter AS from_eCostCenter, f.eStateCode AS from_eStateCode,
       a.glCompanyTransferAccountNumber AS from_glCompanyTransferAccountNumber, a.glFranchiseeTransferDrAccountNumber AS from_glFranchiseeTransferDrAccountNumber,
       o.eCompanyNumber AS To_eCompanyNumber, o.eCountryCode AS To_eCountryCode, o.eBrandID AS To_eBrandID, o.eCostCenter AS To_eCostCenter,
       a.glCompanyTransferAccountNumber AS To_glCompanyTransferAccountNumber, a.glFranchiseeTransferCrAccountNumber AS To_glFranchiseeTransferCrAccountNumber, a.glFranchiseeTransferTaxAccountNumber AS To_glFranchiseeTransferTaxAccountNumber
FROM TransactionTransfer t
JOIN ExportEntityAccSystemAccountClassCode f ON f.ExportEntityID = exportEntityID AND f.AccSystemID = accSystemID AND f.EntityID = t.FromEntityID
JOIN ExportEntityAccSystemAccountClassCode o ON o.ExportEntityID = exportEntityID AND o.AccSystemID = accSystemID AND o.EntityID = t.ToEntityID
CROSS JOIN (SELECT MAX(CASE WHEN m.AccountMapping = 'CompanyTransfer' THEN a.AccountNumber END) AS glCompanyTransferAccountNumber, MAX(CASE WHEN m.AccountMapping = 'FranchiseeTransferDr' THEN a.AccountNumber END) AS glFranchiseeTransferDrAccountNumber, MAX(CASE WHEN m.AccountMapping = 'FranchiseeTransferCr' THEN a.AccountNumber END) AS glFranchiseeTransferCrAccountNumber, MAX(CASE WHEN m.AccountMapping = 'FranchiseeTransferTax' THEN a.AccountNumber END) AS glFranchiseeTransferTaxAccountNumber
      FROM EntityAccSystemAccountMapping a JOIN AccountMapping m ON m.AccountMappingID = a.AccountMappingID
      WHERE a.ExportEntityID = exportEntityID AND a.AccSystemID = accSystemID) a
WHERE t.Status = 2 AND COALESCE(f.eCompanyNumber, '') <> COALESCE(o.eCompanyNumber, '') AND t.ReceiveDate >= startDate AND t.ReceiveDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
  AND (entityID = 0 OR entityID IN (t.FromEntityID, t.ToEntityID))
ORDER BY t.ReceiveDate, t.TransactionTransferID;
