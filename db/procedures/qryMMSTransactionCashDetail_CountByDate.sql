CREATE PROCEDURE qryMMSTransactionCashDetail_CountByDate(IN entityID BIGINT, IN startDate DATETIME, IN endDate DATETIME)
SELECT COUNT(*) AS DetailCount FROM TransactionCashDetail d WHERE d.EntityID = entityID AND d.TransactionDate >= DATE(startDate) AND d.TransactionDate <= endDate;
