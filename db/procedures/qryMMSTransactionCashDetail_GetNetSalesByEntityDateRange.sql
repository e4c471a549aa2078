CREATE PROCEDURE qryMMSTransactionCashDetail_GetNetSalesByEntityDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT IFNULL(SUM(d.Terminal - d.SubAccount), 0) AS NetSales FROM TransactionCashDetail d
WHERE d.EntityID = entityID AND d.TransactionDate >= startDate AND d.TransactionDate <= endDate;
