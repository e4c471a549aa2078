CREATE PROCEDURE qryMMSTransactionCashDetail_GetByEntityIDStartDate(IN entityID BIGINT, IN startDate DATETIME)
SELECT d.* FROM TransactionCashDetail d WHERE d.EntityID = entityID AND d.TransactionDate = DATE(startDate);
