CREATE PROCEDURE qryMMSTransactionEntityFeeSummary_DeleteByEntityIDPeriod(IN entityId BIGINT, IN startDate DATETIME, IN endDate DATETIME)
DELETE s FROM TransactionEntityFeeSummary s WHERE s.EntityID = entityId AND s.StartDate >= startDate AND s.EndDate <= endDate;
