CREATE PROCEDURE qryMMSTransactionSupplyOrder_CheckNonInvoicedOrdersExists(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT o.iTransaction_num FROM TransactionSupplyOrder o
WHERE o.EntityID = entityId AND o.sStatus = 'Received' AND COALESCE(o.InvoiceNumber, '') = '' AND o.iApply_dt >= startDate AND o.iApply_dt <= endDate
ORDER BY o.iTransaction_num;
