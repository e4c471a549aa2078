CREATE PROCEDURE qryMMSTransactionPurchaseJournal_CountByDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT COUNT(*) AS JournalCount FROM TransactionPurchaseJournal j WHERE j.EntityID = entityID AND j.InvoiceDate >= startDate AND j.InvoiceDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY);
