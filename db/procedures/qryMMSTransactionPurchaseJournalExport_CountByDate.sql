CREATE PROCEDURE qryMMSTransactionPurchaseJournalExport_CountByDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN accountingSystemName VARCHAR(50))
SELECT COUNT(*) AS ExportedCount FROM TransactionPurchaseJournal j
WHERE j.EntityID = entityID AND j.InvoiceDate >= startDate AND j.InvoiceDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
  AND EXISTS (SELECT 1 FROM TransactionPurchaseJournalExport x WHERE x.EntityID = j.EntityID AND x.AccountingSystemName = accountingSystemName
              AND j.TransactionPurchaseJournalID BETWEEN x.StartTransactionPurchaseJournalID AND x.EndTransactionPurchaseJournalID);
