CREATE PROCEDURE qryMMSTransactionPurchaseJournal_ListPurchaseToExportByDate_IncludeSplits(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT j.TransactionPurchaseJournalID, j.VendorCode, j.InvoiceNumber, j.InvoiceDate, j.TaxClass, j.GSTPayableACC, j.AccountsPayableACC, d.ItemID, d.sItem_cd, d.sDescription, SUM(r.PurchaseAmt) AS PurchaseAmount
FROM TransactionPurchaseJournal j
JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = j.TransactionSupplyOrderID
JOIN TransactionReceiveLog r ON r.TransactionSupplyOrderDetailID = d.TransactionSupplyOrderDetailID
WHERE j.EntityID = entityID AND j.InvoiceDate >= startDate AND j.InvoiceDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY)
GROUP BY j.TransactionPurchaseJournalID, d.TransactionSupplyOrderDetailID
ORDER BY j.TransactionPurchaseJournalID, d.TransactionSupplyOrderDetailID;
