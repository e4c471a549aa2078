CREATE PROCEDURE qryMMSTransactionSupplyOrder_CheckNonReceivedItemsExists(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT o.iTransaction_num FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num
WHERE o.EntityID = entityId AND o.sStatus IN ('Received', 'Invoiced') AND d.fShipped_qty < d.fOrdered_qty AND o.iApply_dt >= startDate AND o.iApply_dt <= endDate
ORDER BY o.iTransaction_num;
