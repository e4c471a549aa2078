CREATE PROCEDURE qryMMSTransactionPurchaseJournal_UpdatePurchaseFromReceiveLogWithAccounts(IN entityID BIGINT, IN fiscalYear VARCHAR(10), IN startDate DATETIME, IN endDate DATETIME, IN periodNo INT,
  IN accSystemID BIGINT, IN gSTPayableACC VARCHAR(50), IN accountsPayableACC VARCHAR(50), IN taxClass VARCHAR(50), IN taxFreeClass VARCHAR(50), IN taxRate DOUBLE, IN gSTPayableAccClass VARCHAR(50), IN accountsPayableAccClass VARCHAR(50))
UPDATE TransactionPurchaseJournal j
SET j.PurchaseAmount = (SELECT COALESCE(SUM(r.PurchaseAmt), 0) FROM TransactionReceiveLog r JOIN TransactionSupplyOrderDetail d ON d.TransactionSupplyOrderDetailID = r.TransactionSupplyOrderDetailID WHERE d.iTransaction_num = j.TransactionSupplyOrderID),
    j.GSTAmount = ROUND(j.PurchaseAmount * taxRate / 100, 2), j.TotalAmount = j.PurchaseAmount + j.GSTAmount,
    j.AccSystemID = accSystemID, j.GSTPayableACC = gSTPayableACC, j.AccountsPayableACC = accountsPayableACC, j.TaxClass = IF(taxRate <> 0, taxClass, taxFreeClass),
    j.GSTPayableAccClass = gSTPayableAccClass, j.AccountsPayableAccClass = accountsPayableAccClass
WHERE j.EntityID = entityID AND j.FiscalYear = fiscalYear AND j.PeriodNo = periodNo AND j.InvoiceDate >= startDate AND j.InvoiceDate < DATE_ADD(DATE(endDate), INTERVAL 1 DAY);
