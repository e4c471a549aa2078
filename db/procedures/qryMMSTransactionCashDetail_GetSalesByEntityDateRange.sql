CREATE PROCEDURE qryMMSTransactionCashDetail_GetSalesByEntityDateRange(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT d.TransactionDate, d.Terminal - d.SubAccount AS NetSales, d.CustomerCount FROM TransactionCashDetail d
WHERE d.EntityID = entityID AND d.TransactionDate >= DATE(startDate) AND d.TransactionDate <= endDate ORDER BY d.TransactionDate;
