-- the transfers the store sent in the dates, with their value
CREATE PROCEDURE qryMMSReportData_Inventory_InvoiceTransferOut(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT t.TransactionTransferID, t.FromEntityID, t.ToEntityID, t.TransferDate, SUM(d.TransferCost) AS TransferCost
FROM TransactionTransfer t JOIN TransactionTransferDetail d ON d.TransactionTransferID = t.TransactionTransferID
WHERE t.FromEntityID = entityID AND t.TransferDate >= startDate AND t.TransferDate < endDate + INTERVAL 1 DAY
GROUP BY t.TransactionTransferID, t.FromEntityID, t.ToEntityID, t.TransferDate ORDER BY t.TransferDate, t.TransactionTransferID;
