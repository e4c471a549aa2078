CREATE PROCEDURE qryMMSTransactionCashDetail_ListByDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT d.* FROM TransactionCashDetail d WHERE d.EntityID = entityID AND d.TransactionDate >= DATE(startDate) AND d.TransactionDate <= endDate ORDER BY d.TransactionDate;
