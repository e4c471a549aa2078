CREATE PROCEDURE qryMMSTransactionPurchaseJournalExport_GapByDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME, IN accountingSystemName VARCHAR(50))
SELECT j.TransactionPurchaseJournalID, j.InvoiceDate, j.InvoiceNumber FROM TransactionPurchaseJournal j
WHERE j.EntityID = entityID AND j.InvoiceDate >= startDate AND j.InvoiceDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
  AND NOT EXISTS (SELECT 1 FROM TransactionPurchaseJournalExport x WHERE x.EntityID = j.EntityID AND x.AccountingSystemName = accountingSystemName
                  AND j.TransactionPurchaseJournalID BETWEEN x.StartTransactionPurchaseJournalID AND x.EndTransactionPurchaseJournalID)
ORDER BY j.TransactionPurchaseJournalID;
