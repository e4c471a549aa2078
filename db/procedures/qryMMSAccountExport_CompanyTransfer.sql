CREATE PROCEDURE qryMMSAccountExport_CompanyTransfer(IN exportEntityID BIGINT, IN accSystemID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN entityID BIGINT)
SELECT t.ReceiveDate AS receiveDate, (SELECT COALESCE(SUM(d.TransferCost), 0) FROM TransactionTransferDetail d WHERE d.TransactionTransferID = t.TransactionTransferID) AS TransferCost,
       f.eCompanyNumber AS from_eCompanyNumber, f.eCountryCode AS from_eCountryCode, f.eBrandID AS from_eBrandID, f.eCostCenter AS from_eCostCenter, a.glCompanyTransferAccountNumber AS from_glCompanyTransferAccountNumber,
       o.eCompanyNumber AS To_eCompanyNumber, o.eCountryCode AS To_eCountryCode, o.eBrandID AS To_eBrandID, o.eCostCenter AS To_eCostCenter, a.glCompanyTransferAccountNumber AS To_glCompanyTransferAccountNumber
FROM TransactionTransfer t
JOIN ExportEntityAccSystemAccountClass f ON f.EntityID = t.FromEntityID AND f.ExportEntityID = exportEntityID AND f.AccSystemID = accSystemID
JOIN ExportEntityAccSystemAccountClass o ON o.EntityID = t.ToEntityID AND o.ExportEntityID = exportEntityID AND o.AccSystemID = accSystemID
JOIN ExportEntityAccSystem a ON a.ExportEntityID = exportEntityID AND a.AccSystemID = accSystemID
WHERE t.Status = 2 AND COALESCE(f.AccountClass, '') = COALESCE(o.AccountClass, '')
  AND t.ReceiveDate >= startDate AND t.ReceiveDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
  AND (entityID = 0 OR entityID IN (t.FromEntityID, t.ToEntityID))
ORDER BY t.ReceiveDate, t.TransactionTransferID;
