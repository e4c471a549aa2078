CREATE PROCEDURE qryMMSTransactionPurchaseJournal_ListPurchaseToExportByDate_MYOB(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT j.TransactionPurchaseJournalID, j.EntityID, j.VendorCode, j.InvoiceNumber, j.InvoiceDate, j.PurchaseAmount, j.GSTAmount, j.TotalAmount, j.TaxClass,
       j.GSTPayableACC, j.AccountsPayableACC, j.GSTPayableAccClass, j.AccountsPayableAccClass
FROM TransactionPurchaseJournal j
WHERE j.EntityID = entityID AND j.InvoiceDate >= startDate AND j.InvoiceDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
ORDER BY j.TransactionPurchaseJournalID;
