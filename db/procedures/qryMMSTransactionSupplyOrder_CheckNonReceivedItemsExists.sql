CREATE PROCEDURE qryMMSTransactionSupplyOrder_CheckNonReceivedItemsExists(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT DISTINCT o.iTransaction_num FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num
WHERE o.EntityID = entityId AND o.sStatus = 'Open' AND d.fShipped_qty < d.fOrdered_qty AND o.iRequired_dt >= startDate AND o.iRequired_dt <= endDate
ORDER BY o.iTransaction_num;
