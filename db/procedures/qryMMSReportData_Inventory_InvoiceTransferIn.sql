-- the transfers the store received in the dates, with their value
CREATE PROCEDURE qryMMSReportData_Inventory_InvoiceTransferIn(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT t.TransactionTransferID, t.FromEntityID, t.ToEntityID, t.ReceiveDate, SUM(d.TransferCost) AS TransferCost
FROM TransactionTransfer t JOIN TransactionTransferDetail d ON d.TransactionTransferID = t.TransactionTransferID
WHERE t.ToEntityID = entityID AND t.ReceiveDate >= startDate AND t.ReceiveDate < endDate + INTERVAL 1 DAY
GROUP BY t.TransactionTransferID, t.FromEntityID, t.ToEntityID, t.ReceiveDate ORDER BY t.ReceiveDate, t.TransactionTransferID;
