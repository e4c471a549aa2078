CREATE PROCEDURE qryMMSTransactionPurchaseJournal_UpdatePurchaseFromReceiveLog(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT)
UPDATE TransactionPurchaseJournal j
SET j.PurchaseAmount = (SELECT COALESCE(SUM(r.PurchaseAmt), 0) FROM TransactionReceiveLog r JOIN TransactionSupplyOrderDetail d ON d.TransactionSupplyOrderDetailID = r.TransactionSupplyOrderDetailID WHERE d.iTransaction_num = j.TransactionSupplyOrderID),
    j.GSTAmount = 0, j.TotalAmount = j.PurchaseAmount
WHERE j.EntityID = entityID AND j.FiscalYear = fiscalYear AND j.PeriodNo = periodNo AND j.InvoiceDate >= startDate AND j.InvoiceDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY);
